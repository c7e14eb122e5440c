' Handles part of an employee registration screen: resolving the source matricula and contract for
' a copy, checking the 13th-salary period start date, routing button-bar events, opening the
' legal-act form for each movement type, and lookup buttons that fill code fields. Lookups share
' state through globals: ConsultaTabela or supConsultaTabela leaves the chosen code in
' glbItemSelect (empty when nothing was picked), and each handler copies it into its field.
' cmdAtoLegal_Click loads its parameters into globals before it opens frmCadastraAtoLegal modally.
' The copy lookup stores what it finds in the glf...SubsCopia fields of the class.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.GPUtils
Imports GP.DAO
Imports GP.Comum
Imports GP.Utils
Imports GP.ModuloRE.modEmpregado

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador

	''' <summary>
	''' Looks up the Funcionario row for the matricula and contract typed in the copy panel. The
	''' masked matricula is rebuilt only when it holds a hyphen: for "123-4", InStr returns 4,
	''' Mid(text, 1, 5 - 2) gives "123", and the last character "4" is appended, giving "1234".
	''' locTamanho also returns the hyphen position to the caller.
	''' </summary>
	Private Sub ContInstrmsksqContSubsCopia(ByRef snpFuncionarioCopia As DAORecordset, ByRef locTamanho As Short)

		Screen6.MousePointer = 11

		locTamanho = InStr(1, mskcdMatriculaSubsCopia.Text, "-")

		If locTamanho Then
			glfCdMatriculaSubsCopia = Mid(mskcdMatriculaSubsCopia.Text, 1, Len6(mskcdMatriculaSubsCopia.Text) - 2) & Mid(mskcdMatriculaSubsCopia.Text, Len6(mskcdMatriculaSubsCopia.Text), 1)
		End If

		glfSqContratoSubsCopia = msksqContSubsCopia.Text

		glfDarExitSubSubsCopia = ""

		' Val then CLng turns both keys into plain numbers, so the SQL compares numeric text. The
		' block runs when Not of the return value equals 0, which is the case for a True or -1
		' result.
		If (Not supCreateRecordset(	"SELECT * " & vbNewLine & "                         FROM Funcionario " & vbNewLine & "                        WHERE cdMatricula = " & CStr(CLng(Val(CStr(glfCdMatriculaSubsCopia)))) & vbNewLine & "                          AND SqContrato  = " & CStr(CLng(Val(CStr(glfSqContratoSubsCopia)))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma, snpFuncionarioCopia)) = 0 Then
			' The keys are unknown. The globals are cleared, the flag is set to "S", the recordset
			' is closed and the panel is reset before leaving.
			If snpFuncionarioCopia.EOF Then

				glfCdMatriculaSubsCopia = ""
				glfSqContratoSubsCopia = 0

				supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
				glfDarExitSubSubsCopia = "S"
				snpFuncionarioCopia.Close()

				SaidaMskSqContSubsCopia()

				Exit Sub
			End If

			' The row exists, but the user must also be allowed to see its lotação. If not, the
			' same clear-and-reset exit follows.
			If Not snpFuncionarioCopia.EOF Then
				If Not LIB_PermiteLotacao(snpFuncionarioCopia("cdPessoa").Value, False, snpFuncionarioCopia("cdMatricula").Value, snpFuncionarioCopia("sqContrato").Value) Then
					glfCdMatriculaSubsCopia = ""
					glfSqContratoSubsCopia = 0

					supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
					glfDarExitSubSubsCopia = "S"
					snpFuncionarioCopia.Close()

					SaidaMskSqContSubsCopia()

					Exit Sub
				End If
			End If

			If glfDarExitSubSubsCopia <> "" Then

				If mskcdMatriculaSubsCopia.Enabled Then
					supVoltaCampo(mskcdMatriculaSubsCopia)
				End If

				snpFuncionarioCopia.Close()

				Screen6.MousePointer = 0

				SaidaMskSqContSubsCopia()

				Exit Sub
			End If

			' The keys are taken back from the row, so the stored values match the database rather
			' than the typed text.
			glfCdPessoaSubsCopia = snpFuncionarioCopia("cdPessoa").Value
			glfCdMatriculaSubsCopia = snpFuncionarioCopia("cdMatricula").Value
			glfCdPessoaSubsCopia = snpFuncionarioCopia("cdPessoa").Value
			glfSqContratoSubsCopia = snpFuncionarioCopia("sqContrato").Value
			snpFuncionarioCopia.Close()

			Screen6.MousePointer = 0
		End If
	End Sub

	''' <summary>
	''' Shared exit for the copy panel. It restores the normal pointer, clears the matricula, sets
	''' the contract back to "0" and returns focus to the matricula field.
	''' </summary>
	Private Sub SaidaMskSqContSubsCopia()

		Screen6.MousePointer = 0
		mskcdMatriculaSubsCopia.Clear()
		msksqContSubsCopia.Text = "0"

		supVoltaCampo(mskcdMatriculaSubsCopia)

	End Sub
	Public Sub mskvlBolsaEstagio_Leave()

		Try

			supValidaCampo(mskvlBolsaEstagio)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Matricula 999999 skips this logic. An admission date is required first. When 13th salary is
	''' checked and no start date is set, the default is 1 January of the reference year for earlier
	''' admissions, otherwise the admission date. Example: admitted 15/03/2020 with reference year
	''' 2023 gives "01/01/2023", while admitted 10/05/2023 gives 10/05/2023.
	''' </summary>
	Public Sub ocxdtInicioPeriodo13s_Enter()
		Try

			If Val(mskCdMatricula.Text) = 999999 Then
				Exit Sub
			End If

			If Not IsDate6(mskDtAdmissao.Text) Then
				supSMsgBox("Data de Admissão deve ser informada.", vbExclamation)
				Call TrocaTab(SSTab1, 1)
				supVoltaCampo(mskDtAdmissao)
				Exit Sub
			End If

			If chkIn13Sal.Value Then
				If Not IsDate6(ocxdtInicioPeriodo13s.Text) Then
					If Year(mskDtAdmissao.Text) < Year(glbDtRef) Then

						ocxdtInicioPeriodo13s.Text = "01/01/" & CStr(Year(glbDtRef))
					Else

						ocxdtInicioPeriodo13s.Text = mskDtAdmissao.Text

					End If
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Runs the same skips and the admission-date check as the Enter handler, then checks the start
	''' year. When admission is after the reference year, the start must be in the admission year;
	''' otherwise it must be in the reference year. Example: reference 2023, admission 2021, start
	''' 01/01/2022 raises the competence-year message, switches to tab 5 and returns focus.
	''' </summary>
	Public Sub ocxdtInicioPeriodo13s_Leave()

		Try
			If Not supValidaCampo(ocxdtInicioPeriodo13s) Then
				Exit Sub
			End If

			If Not ValidaData(ocxdtInicioPeriodo13s) Then
			End If

			If mskCdMatricula.Text = "999999" Then
				Exit Sub
			End If

			If Not supCampoPreenchido(ocxdtInicioPeriodo13s) Then
				Exit Sub
			End If

			' Não executa se a data estiver errada
			If Not IsDate6(ocxdtInicioPeriodo13s.Text) Then
				Exit Sub
			End If

			'Exige data de admissão
			If Not IsDate6(mskDtAdmissao.Text) Then
				supSMsgBox("Data de Admissão deve ser informada.", vbExclamation)
				Call TrocaTab(SSTab1, 1)
				supVoltaCampo(mskDtAdmissao)
				Exit Sub
			End If

			If Year(mskDtAdmissao.Text) > Year(glbDtRef) Then
				If Year(ocxdtInicioPeriodo13s.Text) <> Year(mskDtAdmissao.Text) Then
					supSMsgBox("Ano do início do período para 13º Salário deve ser igual ao ano de Admissão.", vbExclamation)
					Call TrocaTab(SSTab1, 5)
					supVoltaCampo(ocxdtInicioPeriodo13s)
				End If
			Else
				If Year(ocxdtInicioPeriodo13s.Text) <> Year(glbDtRef) Then
					supSMsgBox("Ano do início do período para 13º Salário deve ser igual ao ano de competência.", vbExclamation)
					Call TrocaTab(SSTab1, 5)
					supVoltaCampo(ocxdtInicioPeriodo13s)
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' "Copia" and "Suplementar" open the same copy routine and differ only by the glfSuplementar
	''' flag set just before it.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

		Try
			Select Case parEvento
				Case "Copia"
					glfSuplementar = False
					cmdCopia_Click()
				Case "Suplementar"
					glfSuplementar = True
					cmdCopia_Click()
				Case "Cedência"
					subGravaMovimentoCedenciaTrabalhadorSemVinculo(0)
			End Select

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)

		End Try
	End Sub

	''' <summary>
	''' Each numbered button forwards its index (0 to 5) to cmdAtoLegal_Click.
	''' </summary>
	Public Sub cmdAtoLegal_000_Click()
		cmdAtoLegal_Click(0)

	End Sub

	Public Sub cmdAtoLegal_001_Click()
		cmdAtoLegal_Click(1)

	End Sub
	Public Sub cmdAtoLegal_002_Click()
		cmdAtoLegal_Click(2)

	End Sub
	Public Sub cmdAtoLegal_003_Click()
		cmdAtoLegal_Click(3)

	End Sub
	Public Sub cmdAtoLegal_004_Click()
		cmdAtoLegal_Click(4)

	End Sub
	Public Sub cmdAtoLegal_005_Click()
		cmdAtoLegal_Click(5)

	End Sub

	''' <summary>
	''' Maps the index to a movement type: 0 to 3 become 1 to 4, 4 becomes 19, 5 becomes 20 and 6
	''' becomes 23. The motive is the admission code for 0, the dismissal type for 1, and 0
	''' otherwise. Each index has its own required field: a rescission date for 1, a retirement date
	''' for 3 and a cargo for 2.
	''' </summary>
	Private Sub cmdAtoLegal_Click(ByRef Index As Short)
		Try

			If Val(mskCdMatricula.Text) = 0 Then
				supSMsgBox("Informe a Matrícula.", vbExclamation)
				Exit Sub
			End If

			GlbCdMatriculaAtoL = glfcdMatricula
			GlbSqContratoAtoL = Val(mskSqContrato.Text)
			Select Case Index
				Case 4
					GlbcdTipoMovimentoAto = 19
				Case 5
					GlbcdTipoMovimentoAto = 20
				Case 6
					GlbcdTipoMovimentoAto = 23
				Case Else
					GlbcdTipoMovimentoAto = Index + 1
			End Select

			GlbcdTipoEfetividade = 0

			If Index = 0 Then
				GlbcdMotivoAtoLegal = Val(mskCdAdmissao.Text)
			ElseIf Index = 1 Then
				GlbcdMotivoAtoLegal = Val(mskCdTipoDesligamento.Text)
			Else
				GlbcdMotivoAtoLegal = 0
			End If

			If Index = 1 And Not IsDate6(mskDtRescisao.Text) Then
				supSMsgBox("Data de Rescisão deve ser informada.", vbExclamation)
				Exit Sub
			End If

			GlbConcurso = txtnrConcurso.Text & "@" & txtnrInscricaoConcurso.Text

			If Index = 3 And Not IsDate6(mskDtAposentadoria.Text) Then
				supSMsgBox("Data de Aposentadoria deve ser informada.", vbExclamation)
				Exit Sub
			End If

			If Index = 2 And Val(mskCdCargo.Text) = 0 Then
				supSMsgBox("Cargo deve ser informado.", vbExclamation)
				Exit Sub
			End If

			glbFrmMovimentoLegalIndividual = True

			glbNmModulo = "REE"

			' glbItemSelect is built as "@"-separated fields after "RE@ ". Example: index 0 with
			' admission 01/02/2020 and no rescission gives "RE@ @01/02/2020@".
			glbItemSelect = "RE@ "
			If Index = 0 Or Index = 1 Then

				glbItemSelect &= "@" & Format6(mskDtAdmissao.Text, "dd/mm/yyyy")

				If IsDate6(mskDtRescisao.Text) Then
					glbItemSelect &= "@" & Format6(mskDtRescisao.Text, "dd/mm/yyyy")
				Else
					glbItemSelect &= "@"
				End If

			End If

			' For 2 and 5, the history date falls back to the admission date unless
			' mskDataHistorico holds a valid date.
			If Index = 2 Then
				glfDataHistorico = mskDtAdmissao.Text
				If mskDataHistorico.Text <> "" Then
					If IsDate6(mskDataHistorico.Text) Then
						glfDataHistorico = mskDataHistorico.Text
					End If
				End If
				glbItemSelect &= "@" & Format6(glfDataHistorico, "dd/mm/yyyy")
				glbItemSelect &= "@"
			End If

			If Index = 3 Then '  SE FOR APOSENTADORIA INFORMA DATA
				glbItemSelect &= "@" & Format6(mskDtAposentadoria.Text, "dd/mm/yyyy")
				glbItemSelect &= "@"
			End If
			If Index = 4 Then

				glbItemSelect &= "@" & Format6(mskDtAdmissao.Text, "dd/mm/yyyy")
				' For index 4, a literal empty-date mask takes the second date slot.
				glbItemSelect &= "@" & "__/__/____"

			End If

			If Index = 5 Then
				glfDataHistorico = mskDtAdmissao.Text
				If mskDataHistorico.Text <> "" Then
					If IsDate6(mskDataHistorico.Text) Then
						glfDataHistorico = mskDataHistorico.Text
					End If
				End If
				glbItemSelect &= "@" & Format6(glfDataHistorico, "dd/mm/yyyy")
				glbItemSelect &= "@"
			End If

			If Index = 6 Then
				glbItemSelect &= "@" & glfGridModestia.Dados.Fields("ID").AsString
				glbItemSelect &= "@" & glfGridModestia.Dados.Fields("ID_MOV_ATO_LEGAL").AsString
				glbItemSelect &= "@" & glfGridModestia.Dados.Fields("ANODOCTOLEGAL").AsString & "@" & ""
			End If

			glbDocumentoLegal.ChamaMovimento = 1
			glbDocumentoLegal.InModulo = "RE"

			supLePermissoesFuncao(sbbButtonBar.Menu)

			' Show(1) opens the form modally, so the Finally block runs only after the form
			' closes.
			CType(frmCadastraAtoLegal, frmBase).Show(1)

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		Finally
			' Finally also runs after the early Exit Sub validation returns. Indexes 0 and 1 go to
			' tab 1, 2 and 5 go to tab 3, and 3, 4 and 7 go to tab 7 and focus the form.
			If Index = 0 Or Index = 1 Then
				Call TrocaTab(SSTab1, 1)
			ElseIf Index = 2 Or Index = 5 Then
				Call TrocaTab(SSTab1, 3)
			ElseIf Index = 3 Or Index = 4 Or Index = 7 Then
				Call TrocaTab(SSTab1, 7)
				supVoltaCampo(MyBase.Form)

			End If

		End Try

	End Sub

	''' <summary>
	''' Re-enables the buttons and hides the copy panel without copying anything.
	''' </summary>
	Public Sub cmdCancelCopia_Click()

		Try

			CopiaHabilitabotoes()
			panCopia.Visible = False

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' glbParametro is cleared before the lookup. A non-empty glbItemSelect means a code was
	''' chosen: it is written to the field, its description is read from TipoAdmissao, and SendKeys
	''' TAB moves focus on to the next control.
	''' </summary>
	Public Sub mskCdAdmissao_ButtonClick()

		Try
			glbParametro = ""
			ConsultaTabela("Tipo Admissao", "")

			If glbItemSelect <> "" Then
				mskCdAdmissao.Text = glbItemSelect
				mskCdAdmissao.Description = BuscaDescricao("TipoAdmissao", mskCdAdmissao.Text, "cdAdmissao", "DsAdmissao", "")
				supVoltaCampo(mskCdAdmissao)
				SendKeys("{TAB}", False)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' The field is enabled before it receives focus and the chosen code.
	''' </summary>
	Public Sub mskcdAgenteNocivo_ButtonClick()

		Try
			ConsultaTabela("AgenteNocivo", "")

			If glbItemSelect <> "" Then
				mskcdAgenteNocivo.Enabled = True
				supVoltaCampo(mskcdAgenteNocivo)
				mskcdAgenteNocivo.Text = glbItemSelect
				SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskcdAgenteNocivo)

			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' The lookup opens only when the Cargo query succeeds and returns rows; both failures show the
	''' same message. LeituraCargo1(False) then loads the cargo data for the chosen code.
	''' </summary>
	Public Sub mskCdCargo_ButtonClick()
		Dim snpCargo As DAORecordset

		Try
			If Not supCreateRecordset(	"SELECT * " & vbNewLine & "                           FROM Cargo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma, snpCargo) Then

				supSMsgBox("Não existem cargos cadastrados.", vbExclamation)
				Exit Sub
			End If
			If snpCargo.RecordCount = 0 Then
				supSMsgBox("Não existem cargos cadastrados.", vbExclamation)
				Exit Sub
			End If

			ConsultaTabela("Cargo", "")

			If glbItemSelect <> "" Then
				mskCdCargo.Text = glbItemSelect
				LeituraCargo1(False)
				supVoltaCampo(mskCdCargo)
				SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskCdCargo)

			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try

	End Sub

	' Projeto 130/2007 - Instalação de Módulo de Férias
	Public Sub mskCdTipoFerias_ButtonClick()
		' Shows a busy pointer during the lookup. ProcuraTipoFerias supplies the description for
		' the chosen code.
		Try
			Screen6.MousePointer = 11

			ConsultaTabela("InstalacaoFerias", "")

			If glbItemSelect <> "" Then
				mskCdTipoFerias.Text = glbItemSelect
				mskCdTipoFerias.Description = ProcuraTipoFerias(mskCdTipoFerias.Text)
				supVoltaCampo(mskCdTipoFerias)
				SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskCdTipoFerias)

			End If

			Screen6.MousePointer = 0
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try
	End Sub

	''' <summary>
	''' Unlike the other lookups, an empty selection leaves focus where it is.
	''' </summary>
	Public Sub mskcdEntidade_ButtonClick()

		Try
			Screen6.MousePointer = 11

			ConsultaTabela("Entidade Externa", "")

			If glbItemSelect <> "" Then
				mskcdEntidade.Text = glbItemSelect
				mskcdEntidade.Description = BuscaDescricao("EntidadeExterna", mskcdEntidade.Text, "cdEntidade", "NmEntidade", "")
				supVoltaCampo(mskcdEntidade)
				SendKeys("{TAB}", False)
			End If
			Screen6.MousePointer = 0
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try
	End Sub
	''' <summary>
	''' Configures the generic lookup through globals. The bracketed glbCampo entries line up
	''' one-to-one with glbNomeColunas and glbTamanhoColunas, and glbRetorno names the column whose
	''' value comes back in glbItemSelect. glfX is set to "Repouso" before LeituraEscala runs for
	''' the chosen code.
	''' </summary>
	Public Sub MskCdEscalaRepouso_ButtonClick()

		Try
			Screen6.MousePointer = 11
			glbTituloConsulta = "Escala de Repouso"
			glbNomeTabela = "Escala"
			glbCampo = "[cdEscala] [DsEscala] [NrHorasDia] [nrHorasNoturnasDia] [nrHorasExcedeDia] [nrHorasExcedeNoturnasDia]"
			glbNomeColunas = "[Código] [Descrição] [Horas Dia] [Horas Noturna Dia] [Horas Exc. Dia] [Horas Noturnas Dia] "
			glbTamanhoColunas = "10 30 20 20 20 20"
			glbRetorno = "CdEscala"
			glbSQL = "SELECT * " & vbNewLine & "                        FROM Escala " & vbNewLine & "                       WHERE dtEscala = #01/01/1900#"
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			supConsultaTabela("", Nothing)
			If glbItemSelect <> "" Then
				MskCdEscalaRepouso.Text = glbItemSelect
				glfX = "Repouso"
				LeituraEscala()

				supVoltaCampo(MskCdEscalaRepouso)

				SendKeys("{TAB}", False)
			Else
				supVoltaCampo(MskCdEscalaRepouso)

			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try
	End Sub

End Class
