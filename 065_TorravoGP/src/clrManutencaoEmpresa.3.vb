' Handles field events for the company maintenance controller: lookups for event, exam event, exam
' occurrence, branch and functional indicator codes; calendar pickers and cross-date checks for
' the eSocial certificate fields; and the options that control the initial registration record
' number. Lookups share global state: a lookup routine leaves the chosen code in glbItemSelect
' (empty when nothing was picked), the handler copies it into the mask, then resolves a
' description, often reusing glbItemSelect for the result. Date pickers show a modal calendar that
' reports through glbdtCalendario, where "0" means cancelled. After a pick, a TAB keystroke moves
' focus on so the field's Leave handler validates it. Date order is checked by formatting both
' dates as YYYYMMDD and comparing the text.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUControls.Functions
Imports VBLibrary.VB6.VariantType
Imports GP.DAO
Imports GP.Dominio
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Linq
Imports GP.Calculo
Imports System.Data.Common

Partial Public Class clrManutencaoEmpresa
	Inherits SULibrary.SUControlador

#Region " CLASS VARIABLES "

	' Variáveis Globais
#End Region


#Region " on page variables "

	''' <summary>
	''' Event code field; its lookup passes "P" to ConsultarTabelaEventos, while the exam event
	''' lookup passes "C".
	''' </summary>
	Public WithEvents mskcdEvento As ISUMask

	''' <summary>
	''' Occurrence code that belongs to the exam event in MskcdEventoExame; it is cleared whenever
	''' that event changes.
	''' </summary>
	Public WithEvents mskcdEventoOcorExame As ISUMask

	Public WithEvents mskIndicadorFuncional As ISUMask
	Public WithEvents MskcdEventoExame As ISUMask
	Public WithEvents mskEsocialSubteto As ISUMask
#End Region


#Region " CLASS FUNCTIONS "

	'--------------------------------------------------------------------------------------------
	' MskcdEvento_ButtonClick()
	'
	' Data     : 19/10/2001
	' Descricao: Consulta Tabela Eventos
	' Parametro:
	'--------------------------------------------------------------------------------------------
	Public Sub mskcdEvento_ButtonClick()

		' Any exception is passed to supTrataErro with the VB Err object, so the screen shows the
		' error instead of crashing.
		Try

			' Pending window messages are processed before the lookup dialog opens.
			DoEvents6()

			ConsultarTabelaEventos("P")

			If glbItemSelect <> "" Then
				mskcdEvento.Text = glbItemSelect
				' glbItemSelect is overwritten with the ProcuraEvento result, and
				' RetornaDescricaoEvento derives the description from that, so code after this
				' line sees the lookup result, not the picked code.
				glbItemSelect = ProcuraEvento(Val(mskcdEvento.Text))
				mskcdEvento.Description = RetornaDescricaoEvento(glbItemSelect)
			Else
				' Nothing was picked, so focus goes back to the field.
				supVoltaCampo(mskcdEvento)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub MskcdEventoExame_Change()
		Try
			' The occurrence lookup is filtered by the exam event, so an occurrence chosen for the
			' previous event no longer applies.
			mskcdEventoOcorExame.Clear()
			mskcdEventoOcorExame.Description = ""

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	'--------------------------------------------------------------------------------------------
	' MskcdEventoExame_ButtonClick()
	'
	' Data     : 19/10/2001
	' Descricao: Consulta Tabela Eventos
	' Parametro:
	'--------------------------------------------------------------------------------------------
	Public Sub MskcdEventoExame_ButtonClick()

		Try

			DoEvents6()

			' Same flow as the event lookup above, but the event list is requested with "C".
			ConsultarTabelaEventos("C")

			If glbItemSelect <> "" Then
				MskcdEventoExame.Text = glbItemSelect
				glbItemSelect = ProcuraEvento(Val(MskcdEventoExame.Text))
				MskcdEventoExame.Description = RetornaDescricaoEvento(glbItemSelect)
			Else
				supVoltaCampo(MskcdEventoExame)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskcdEventoOcorExame_Change()
		Try
			' Rules: an occurrence needs an exam event; with both filled, the exam event is
			' checked; a blank occurrence clears both descriptions; an occurrence without an event
			' is cleared and focus moves to the event.
			If Me.MskcdEventoExame.Text <> "" Then
				If Me.mskcdEventoOcorExame.Text <> "" Then

					' supRetiraRetorno is read right after this lookup; a value of "P" means, per
					' the message, that the event is personal rather than contractual, so the
					' occurrence is rejected.
					glbItemSelect = ProcuraEvento(Me.MskcdEventoExame.Text)
					If supRetiraRetorno() = "P" Then
						supSMsgBox("Código de ocorrência deve ser contratual e não pessoal.", 48)
						supVoltaCampo(Me.mskcdEventoOcorExame)
					End If

				Else
					MskcdEventoExame.Description = ""
					mskcdEventoOcorExame.Description = ""

				End If
			Else
				If Me.mskcdEventoOcorExame.Text <> "" Then
					supSMsgBox("Selecione o Evento do Exame Médico!", 48)
					mskcdEventoOcorExame.Clear()

					supVoltaCampo(Me.MskcdEventoExame)
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub mskcdEventoOcorExame_ButtonClick()
		Try

			' The occurrence list is filtered by the current exam event code, and the description
			' below is resolved from both codes.
			ConsultarTabelaEventoOcorrencia(Me.MskcdEventoExame.Text)

			If glbItemSelect <> "" Then
				Me.mskcdEventoOcorExame.Text = glbItemSelect

				glbItemSelect = ProcuraDescricaoEventoOcorrencia(Me.MskcdEventoExame.Text, Me.mskcdEventoOcorExame.Text)
				mskcdEventoOcorExame.Description = RetornaDescricaoEvento(glbItemSelect)

			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	'--------------------------------------------------------------------------------------------
	' mskCdFilialRecFGTS_ButtonClick()
	'
	' Data     : 19/10/2001
	' Descricao: Consulta Tabela Filial
	' Parametro:
	'--------------------------------------------------------------------------------------------
	Public Sub mskCdFilialRecFGTS_ButtonClick()

		Try
			' Hourglass while the branch list loads; it is reset to default on the normal path
			' below.
			Screen6.MousePointer = MousePointerConstants.vbHourglass

			'Versão 2.7 - Exibir Todas as Filiais para que o usuário não tenha problemas caso não seja definida uma Filial Padrão!
			ConsultaTabela("Filial", "")

			If glbItemSelect <> "" Then
				mskCdFilialRecFGTS.Text = glbItemSelect
				' The description is fetched from the branch table by the selected code.
				mskCdFilialRecFGTS.Description = LeituraFilial(mskCdFilialRecFGTS.Text)
			Else
				supVoltaCampo(mskCdFilialRecFGTS)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataEmissao_ButtonClick()

		Try
			' Modal calendar; control returns here only after it closes, with the choice in
			' glbdtCalendario.
			GPForms.frmCalendario.Show(1, Nothing)

			If glbdtCalendario = "0" Then
				supVoltaCampo(mskEsocialDataEmissao)
			Else
				' The date is written as dd/mm/yyyy, and the TAB keystroke moves focus off the
				' field so mskEsocialDataEmissao_Leave validates it.
				mskEsocialDataEmissao.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataEmissao_Leave()

		Try
			' The emission date is required and must be a valid date. If a validity date already
			' exists, it must not be earlier; on failure, focus goes to the validity field, not
			' this one.
			If Not supValidaCampo(mskEsocialDataEmissao) Then Exit Sub
			If Not supCampoPreenchido(mskEsocialDataEmissao) Then supVoltaCampo(mskEsocialDataEmissao) : Exit Sub

			If Not ValidaData_Suplementar(mskEsocialDataEmissao, "", True) Then
				supVoltaCampo(mskEsocialDataEmissao)
			ElseIf mskEsocialDataValidade.Text <> "" Then
				' dd/mm/yyyy text orders by day first, so day 05 of month 03 would sort before day
				' 28 of month 02. YYYYMMDD text puts year, month and day in order, so a plain
				' string compare follows the calendar.
				If Format6(mskEsocialDataValidade.Text, "YYYYMMDD", 0, 0) < Format6(mskEsocialDataEmissao.Text, "YYYYMMDD", 0, 0) Then
					supSMsgBox("A 'Data de Vencimento' deve ser maior do que a 'Data de Emissão'.", 48)
					supVoltaCampo(mskEsocialDataValidade)
				End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataPublicacao_ButtonClick()

		Try
			GPForms.frmCalendario.Show(1, Nothing)

			If glbdtCalendario = "0" Then
				supVoltaCampo(mskEsocialDataPublicacao)
			Else
				' Same picker flow as the emission date; TAB triggers
				' mskEsocialDataPublicacao_Leave.
				mskEsocialDataPublicacao.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub mskEsocialDataPublicacao_Leave()

		Try
			' The publication date is optional on its own. When set, it must not be before the
			' emission date. It becomes required once a DOU page number is filled.
			If Not supValidaCampo(mskEsocialDataPublicacao) Then Exit Sub

			' An invalid date stops the checks here, before any comparison with other dates.
			If Not ValidaData_Suplementar(mskEsocialDataPublicacao, "", True) Then Exit Sub

			If mskEsocialDataPublicacao.Text <> "" AndAlso mskEsocialDataEmissao.Text <> "" Then
				If Format6(mskEsocialDataPublicacao.Text, "YYYYMMDD", 0, 0) < Format6(mskEsocialDataEmissao.Text, "YYYYMMDD", 0, 0) Then
					supSMsgBox("A Data de Publicação no DOU deve ser maior ou igual a Data de Emissão.", 48)
					supVoltaCampo(mskEsocialDataPublicacao)
				End If
			End If

			'Data de Publicação do DOU obrigatória se informada a Pagina
			If mskEsocialNumPagina.Text <> "" AndAlso
				mskEsocialDataPublicacao.Text = "" Then
				supSMsgBox("A Data de Publicação no DOU deve ser informada.", 48)
				supVoltaCampo(mskEsocialDataPublicacao)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataRenovacao_ButtonClick()

		Try
			GPForms.frmCalendario.Show(1, Nothing)

			If glbdtCalendario = "0" Then
				supVoltaCampo(mskEsocialDataRenovacao)
			Else
				' Same picker flow; TAB triggers mskEsocialDataRenovacao_Leave.
				mskEsocialDataRenovacao.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub mskEsocialDataRenovacao_Leave()

		Try
			If Not supValidaCampo(mskEsocialNumProtocoloRenovacao) Then Exit Sub

			If Not ValidaData_Suplementar(mskEsocialDataRenovacao, "", True) Then Exit Sub

			' With a renewal date, a validity date must exist and the renewal must be on or after
			' it. Without one, a filled renewal protocol number makes the renewal date required.
			If mskEsocialDataRenovacao.Text <> "" Then
				If mskEsocialDataValidade.Text = "" Then
					supSMsgBox("A Data de Vencimento deve ser informada.", 48)
					supVoltaCampo(mskEsocialDataRenovacao)
					Exit Sub
				End If

				' The same YYYYMMDD text comparison; equal dates pass.
				If Format6(mskEsocialDataValidade.Text, "YYYYMMDD", 0, 0) > Format6(mskEsocialDataRenovacao.Text, "YYYYMMDD", 0, 0) Then
					supSMsgBox("A Data de Renovação deve ser maior ou igual a Data de Vencimento.", 48)
					supVoltaCampo(mskEsocialDataRenovacao)

					Exit Sub
				End If
			Else
				If Trim(mskEsocialNumProtocoloRenovacao.Text) <> "" Then
					supSMsgBox("A Data de Renovação deve ser informada.", 48)
					supVoltaCampo(mskEsocialDataRenovacao)
				End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataValidade_ButtonClick()

		Try
			GPForms.frmCalendario.Show(1, Nothing)
			If glbdtCalendario = "0" Then
				supVoltaCampo(mskEsocialDataValidade)
			Else
				' Same picker flow; TAB triggers mskEsocialDataValidade_Leave.
				mskEsocialDataValidade.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialDataValidade_Leave()

		Try
			' The validity date is required and valid. It needs an emission date to compare
			' against; if that is blank, focus moves to the emission field instead.
			If Not supValidaCampo(mskEsocialDataValidade) Then Exit Sub
			If Not supCampoPreenchido(mskEsocialDataValidade) Then supVoltaCampo(mskEsocialDataValidade) : Exit Sub

			If Not ValidaData_Suplementar(mskEsocialDataValidade, "", True) Then
				Exit Sub
			ElseIf mskEsocialDataEmissao.Text <> "" Then
				If Format6(mskEsocialDataValidade.Text, "YYYYMMDD", 0, 0) < Format6(mskEsocialDataEmissao.Text, "YYYYMMDD", 0, 0) Then
					supSMsgBox("A Data de Vencimento deve ser maior ou igual a Data de Emissão.", 48)
					supVoltaCampo(mskEsocialDataValidade)
				End If
			Else
				supSMsgBox("A Data de Emissão deve ser informada.", 48)
				supVoltaCampo(mskEsocialDataEmissao)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialNumCertificado_Leave()

		Try

			If Not supValidaCampo(mskEsocialNumCertificado) Then Exit Sub

			' The certificate number is required only while the exemption combo shows exactly "1 -
			' Sim"; any other text leaves it optional.
			If cmbEsocialIsenta.Text = "1 - Sim" Then
				If Not supCampoPreenchido(mskEsocialNumCertificado) Then supVoltaCampo(mskEsocialNumCertificado) : Exit Sub
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialNumPagina_Leave()

		Try

			If Not supValidaCampo(mskEsocialNumPagina) Then Exit Sub

			'Número de Pagina do DOU obrigatório se informada a Data de Publicação 
			If mskEsocialNumPagina.Text <> "" Then
				If mskEsocialDataPublicacao.Text = "" Then
					supSMsgBox("A Data de Publicação no DOU deve ser informada.", 48)
					supVoltaCampo(mskEsocialDataPublicacao)
				End If
			Else
				If mskEsocialDataPublicacao.Text <> "" Then
					supSMsgBox("O Número da Página do DOU deve ser informada.", 48)
					supVoltaCampo(mskEsocialNumPagina)
				End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskEsocialSubteto_Leave()

		Try
			' Only the generic field validation applies to the subteto field.
			If Not supValidaCampo(mskEsocialSubteto) Then Exit Sub

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskIndicadorFuncional_ButtonClick()

		Try

			' Platform 1 queries the company database by name with an empty connect string; any
			' other platform uses the ODBC connect string and no database name.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If

			' These globals configure the generic lookup grid: title, the columns shown and the
			' fields returned. All indicators are listed, ordered by code.
			glbTituloConsulta = "Indicador Funcional"
			glbNomeTabela = "Gerador"
			glbCampo = "[cdIndicador][DsIndicador]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdIndicador dsIndicador"

			glbSQL = "select * from IndicadorFuncional"
			glbSQL = glbSQL & " order by cdIndicador"

			supConsultaTabela("", Nothing)

			' Focus returns to the field whether or not something was picked.
			supVoltaCampo(mskIndicadorFuncional)

			If glbItemSelect <> "" Then
				' The code comes from supRetiraRetorno and the description from glbItemSelect.
				' glbItemSelect is then reset so a later handler cannot reuse this selection.
				mskIndicadorFuncional.Text = supRetiraRetorno()
				mskIndicadorFuncional.Description = glbItemSelect
				glbItemSelect = Null6
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskIndicadorFuncional_Leave()

		Try

			If Not supValidaCampo(mskIndicadorFuncional) Then Exit Sub

			Screen6.MousePointer = MousePointerConstants.vbHourglass

			' "0" or blank counts as no indicator and clears the description. Any other code must
			' exist in IndicadorFuncional, because an empty description means not registered and
			' stops here.
			If mskIndicadorFuncional.Text = "0" Or mskIndicadorFuncional.Text = "" Then
				mskIndicadorFuncional.Description = ""
			Else
				mskIndicadorFuncional.Description = BuscaDescricao("IndicadorFuncional", mskIndicadorFuncional.Text, "cdIndicador", "dsIndicador", "")
				If mskIndicadorFuncional.Description = "" Then
					supSMsgBox("Indicador Funcional não cadastrado!", 48)
					supVoltaCampo(mskIndicadorFuncional)
					Screen6.MousePointer = MousePointerConstants.vbDefault
					Exit Sub
				End If
			End If

			' ValidaIndicador runs for every value that got this far, including "0" and blank.
			If ValidaIndicador(mskIndicadorFuncional.Text) = False Then
				supSMsgBox("Código inválido! Indicador não deve possuir sequência 0.", 48)
				supVoltaCampo(mskIndicadorFuncional)
			End If

			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub mskInscricaoEFR_Leave()

		Try
			If Not supValidaCampo(mskInscricaoEFR) Then Exit Sub

			' The EFR registration is required and must pass the CNPJ check done by
			' supValidaCGCString.
			If Not supCampoPreenchido(mskInscricaoEFR) Then supVoltaCampo(mskInscricaoEFR) : Exit Sub
			If Not supValidaCGCString(mskInscricaoEFR.Text) Then
				supSMsgBox("O campo CNPJ do EFR deve ser um CNPJ válido!", 48)
				supVoltaCampo(mskInscricaoEFR)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub optFilial_Click()

		Try

			' Choosing numbering by branch forces the initial record number to 0 and locks both
			' the field and the Renumerar button.
			If optFilial.Value = True Then
				MsknrRegistroFichaInicial.Text = "0"
				MsknrRegistroFichaInicial.Enabled = False
				sbbButtonBar.Buttons("Renumerar").Enabled = False
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub optGeral_Click()

		Try

			' While the branch option is still selected, Renumerar stays off. The number is 0 for
			' manual filling, otherwise it is reloaded from the company table.
			If optFilial.Value = True Then
				sbbButtonBar.Buttons("Renumerar").Enabled = False

				If cboFichaRegistroPreenchimento.Text = "Manual" Then
					MsknrRegistroFichaInicial.Text = "0"
				Else
					glbSQL = "select nrRegistroFichaInicial from empresa"

					' If the recordset cannot be created, the handler exits and leaves the field
					' unchanged.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

					' Only the first company row is used; with no rows, the number falls back to
					' "0".
					If Not snpWork.EOF Then
						snpWork.MoveFirst()
						MsknrRegistroFichaInicial.Text = snpWork("nrRegistroFichaInicial").Value
					Else
						MsknrRegistroFichaInicial.Text = "0"
					End If

					' The snapshot is closed so the shared snpWork can be opened again by the next
					' query.
					snpWork.Close()
				End If
			Else
				' With the general option, manual filling locks the field at 0. Automatic filling
				' enables Renumerar, loads the stored number and unlocks the field for editing.
				If cboFichaRegistroPreenchimento.Text = "Manual" Then
					MsknrRegistroFichaInicial.Text = "0"
					MsknrRegistroFichaInicial.Enabled = False
					sbbButtonBar.Buttons("Renumerar").Enabled = False
				Else
					'Permite a alteração manual do campo Registros Iniciais
					sbbButtonBar.Buttons("Renumerar").Enabled = True

					glbSQL = "select nrRegistroFichaInicial from empresa"

					' Same query and fallback as above; on failure the handler exits before the
					' field is enabled.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

					If Not snpWork.EOF Then
						snpWork.MoveFirst()
						MsknrRegistroFichaInicial.Text = snpWork("nrRegistroFichaInicial").Value
					Else
						MsknrRegistroFichaInicial.Text = "0"
					End If

					snpWork.Close()

					MsknrRegistroFichaInicial.Enabled = True
				End If
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

#End Region

End Class
