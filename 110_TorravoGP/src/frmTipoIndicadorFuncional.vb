' Maintains the functional-indicator register, where each indicator has a code, a description, an
' optional group, a mandatory-employee flag and a list of numbered sequences (levels) edited in
' the trgSequencia grid. A code can be loaded by typing it, by the lookup dialog or by the
' first/previous/next/last buttons; each path ends in TestaLido, which fills the controls from
' snpIndicador and calls LeNivel to load the grid array locSequencia. Grava and Exclui run their
' checks first, then write inside one transaction and clear the form. Most queries share the
' global glbSQL text and the glbSnapShot recordset, so each result must be read and closed before
' the next query reuses them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class frmTipoIndicadorFuncional
	Inherits frmBase

	''' <summary>
	''' Current indicator row. Leitura, Grava and Exclui fill it directly, and the navigation
	''' buttons fill it by cloning. TestaLido reads it, so it must still be open when TestaLido
	''' runs.
	''' </summary>
	Dim snpIndicador As DAORecordset
	''' <summary>
	''' Stored sequences of the current indicator, opened and closed inside LeNivel only.
	''' </summary>
	Dim snpSequencia As DAORecordset

	'Grid de Níveis
	Dim locContador As Short
	''' <summary>
	''' Grid backing array, used 1-based. Element 0 is never shown, the grid's row count equals the
	''' upper bound, and trgSequencia_Fetch maps grid row n straight to element n.
	''' </summary>
	Dim locSequencia() As typNivel
	''' <summary>
	''' Grava sets this to 0 when it inserts and to -1 when it updates; only the INC or ALT prefix
	''' of the log text depends on it.
	''' </summary>
	Dim locRetorno As Short
	''' <summary>
	''' nrSequenciaGrupo of the loaded record. No control shows it, so TestaLido keeps it here and
	''' Grava writes it back unchanged.
	''' </summary>
	Private locNrSequenciaGrupo As Integer

	''' <summary>
	''' True between Form_Load and the first Form_Paint, so the form is cleared and focused only
	''' once.
	''' </summary>
	Dim locPrimeiraVez As Boolean

	''' <summary>
	''' Reports whether two grid rows share the same cdNivel by comparing every pair of rows from 1
	''' to the upper bound, skipping a row against itself. It returns on the first pair found; with
	''' parMostraMsg the repeated number is shown. Example: rows 1, 3, 1 stop at the pair (1,3) and
	''' report sequence 1. An upper bound of 0 or 1 leaves no pair and returns False.
	''' GetProximaSequencia calls it silently to probe candidates; Grava and CellValidate call it
	''' with the message.
	''' </summary>
	Private Function funSequenciaExiste(parMostraMsg As Boolean) As Boolean
		Dim lacontador1 As Short
		Dim lacontador2 As Short

		funSequenciaExiste = False

		' Both loops run over the same array, so every ordered pair is visited.
		For lacontador1 = 1 To VB6ArrayMethods.UBound6(locSequencia, 1)
			For lacontador2 = 1 To VB6ArrayMethods.UBound6(locSequencia, 1)
				If locSequencia(lacontador1).cdNivel = locSequencia(lacontador2).cdNivel And lacontador1 <> lacontador2 Then
					If parMostraMsg Then
						supSMsgBox("Sequência (" & locSequencia(lacontador1).cdNivel & ") já informada.", vbExclamation + vbOKOnly)
					End If
					funSequenciaExiste = True
					Exit Function
				End If
			Next lacontador2
		Next lacontador1
	End Function

	''' <summary>
	''' Returns True when a LOTACAO row exists for this indicator and sequence. The indicator must
	''' be the one set on an ORGANOGRAMA row, and a lotação of that organogram must carry this
	''' sequence number in sqIndicadorFuncional. It returns False when the query fails or finds
	''' nothing. excluilinha uses it to keep a sequence that is in use.
	''' </summary>
	Private Function zzzExisteLotacaoIndicadorSequencia(parIndicador As Short, parSequencia As Short) As Boolean
		glbSQL = "SELECT L.sqIndicadorFuncional FROM INDICADORFUNCIONAL I"
		zzzExisteLotacaoIndicadorSequencia = False
		Dim odta As DAORecordset
		glbSQL = glbSQL & " INNER JOIN INDICADORFUNCIONALSEQUENCIA IFS ON (IFS.cdIndicador = I.cdIndicador)"
		glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA O ON (O.cdIndicadorFuncional = I.cdIndicador)"
		glbSQL = glbSQL & " INNER JOIN LOTACAO L ON (L.cdOrganograma = O.cdOrganograma AND L.sqIndicadorFuncional = IFS.nrSequencia)"
		glbSQL = glbSQL & " WHERE i.cdIndicador = " & parIndicador
		glbSQL = glbSQL & " AND IFS.nrSequencia = " & parSequencia
		' The result comes back in odta, so glbSnapShot is left untouched. odta is closed only
		' when the query succeeded.
		If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, odta) Then
			If Not odta.EOF Then
				zzzExisteLotacaoIndicadorSequencia = True
			End If
			odta.Close()
		End If
	End Function

	''' <summary>
	''' Hands the checkbox validation to the shared supValidaCampo; as in every handler here, errors
	''' go to supTrataErro.
	''' </summary>
	Private Sub chkinObrigatorioFuncionario_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkinObrigatorioFuncionario.Leave
		Try

			Call supValidaCampo(chkinObrigatorioFuncionario)

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' On the first paint after a successful Form_Load, clears the form through supLimpaForm and
	''' puts focus on the code field. The flag is then cleared, so later repaints do nothing.
	''' </summary>
	Private Sub Form_Paint()

		Try

			If locPrimeiraVez Then
				Call supLimpaForm(Me)
				locPrimeiraVez = False
				Call supVoltaCampo(mskcdIndicador)
			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Opens the shared lookup dialog over IndicadorFuncionalGrupo. The dialog is set up entirely
	''' through globals: connection, title, table, bracketed field and column lists, return field
	''' and SQL. It returns the chosen cdGrupoIndicador in glbItemSelect, or an empty value when
	''' nothing is chosen.
	''' </summary>
	Private Sub mskcdGrupoIndicador_ButtonClick() Handles mskcdGrupoIndicador.ButtonClick

		Try

			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Grupo de Indicador Funcional"
			glbNomeTabela = "IndicadorFuncionalGrupo"
			glbCampo = "[cdGrupoIndicador]" & "[dsGrupoIndicador]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdGrupoIndicador"

			glbSQL = "Select * from IndicadorFuncionalGrupo "
			glbSQL = glbSQL & " order by dsGrupoIndicador"

			supConsultaTabela("", Nothing)
			If glbItemSelect <> "" Then
				mskcdGrupoIndicador.Text = glbItemSelect
				supVoltaCampo(mskcdGrupoIndicador)
				' TAB moves focus off the field, so mskcdGrupoIndicador_Leave runs and fills in
				' the group description.
				SendKeys("{TAB}", False)
				' Reset so that a later handler testing glbItemSelect does not reuse this
				' selection.
				glbItemSelect = VB6VariantMethods.Null6
			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Lookup dialog for the indicator code. A chosen code is loaded through Leitura, and focus
	''' then goes to the description if that field is still enabled, because Leitura disables it for
	''' reserved codes. DoEvents runs first so pending window messages are handled before the
	''' hourglass is shown.
	''' </summary>
	Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick

		Try

			VB6Methods.DoEvents6()

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			' *******************************************************************************
			' * Monta a Tela de Consulta
			' *******************************************************************************
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Indicador Funcional"
			glbNomeTabela = "IndicadorFuncional"
			glbCampo = "[cdIndicador]" & "[dsIndicador]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdIndicador"
			glbSQL = "Select * from IndicadorFuncional order by dsIndicador"
			supConsultaTabela("", Nothing)
			' An empty glbItemSelect means the dialog was closed without a choice. Focus returns
			' to the code, and the pointer is reset before leaving.
			If glbItemSelect <> "" Then
				mskcdIndicador.Text = glbItemSelect
			Else
				supVoltaCampo(mskcdIndicador)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			If mskcdIndicador.Text = "" Then
				supVoltaCampo(mskcdIndicador)
			Else
				Call Leitura()
				If txtDsIndicador.Enabled = True Then
					supVoltaCampo(txtDsIndicador)
				End If
			End If

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub


	''' <summary>
	''' Deletes the indicator on screen. When the typed code has a description in
	''' IndicadorFuncional, a chain of lookups runs first, and any reference stops the delete with
	''' its own message. The references checked are employees, contábil integration and
	''' classification fields, the holiday setting in InstalacaoGeral, an Organograma row and
	''' IndicadorFuncionalInstalacao. After that, delete permission, a non-blank description and the
	''' row's existence are required before the user confirms.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

		' *******************************************************************************
		'  O Indicador não pode ser excluído se tiver associações com outras
		'  tabelas da base de dados.
		' *******************************************************************************

		glbItemSelect = BuscaDescricao("IndicadorFuncional", CStr(VB.Val(mskcdIndicador.Text)), "cdIndicador", "dsIndicador", "")

		If Trim(glbItemSelect & "") <> "" Then

			' *******************************************************************************
			'  Verifica se existe Funcionário Cadastrado na Tabela de Indicador funcional
			'  para o Indicador do formulário.
			' *******************************************************************************
			glbSQL = "Select CdIndicador from IndicadorFuncionalFuncionario "
			' Each reference check copies glbSnapShot.RecordCount into glbParametro and closes the
			' recordset before testing, which frees the shared recordset for the next query.
			glbSQL = glbSQL & "  where CdIndicador =" & CInt(Val(mskcdIndicador.Text))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			glbParametro = glbSnapShot.RecordCount
			Call glbSnapShot.Close()
			If Val(glbParametro) > 0 Then
				Call supSMsgBox("Existe Funcionário Cadastrado para Este Indicador.", vbExclamation + vbOKOnly)
				supVoltaCampo(txtDsIndicador)
				Exit Sub
			Else
				If funCriticaICLotacao(Val(mskcdIndicador.Text), 0) Then
					Call supSMsgBox("Existe Lotação Contábil cadastrada para Este Indicador.", vbExclamation + vbOKOnly)
					supVoltaCampo(Me.trgSequencia)
					Exit Sub
				Else
					glbSQL = "Select CdIndicadorContabil from TipoIntegracao "
					glbSQL = glbSQL & "  where CdIndicadorContabil =" & CInt(Val(mskcdIndicador.Text))
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
						Exit Sub
					End If
					glbParametro = glbSnapShot.RecordCount
					Call glbSnapShot.Close()
					If Val(glbParametro) > 0 Then
						Call supSMsgBox("Este Indicador Está Instalado na Integração Contábil.", vbExclamation + vbOKOnly)
						supVoltaCampo(txtDsIndicador)
						Exit Sub
					Else
						glbSQL = "Select cdIndicadorContabil from TipoClassificacaoContabilCampo "
						glbSQL = glbSQL & "  where CdIndicadorContabil =" & CInt(Val(mskcdIndicador.Text))
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
							Exit Sub
						End If
						glbParametro = glbSnapShot.RecordCount
						Call glbSnapShot.Close()
						If Val(glbParametro) > 0 Then
							Call supSMsgBox("Este Indicador Está Instalado na Integração Contábil.", vbExclamation + vbOKOnly)
							supVoltaCampo(txtDsIndicador)
							Exit Sub
						End If
					End If
				End If
			End If
			' *******************************************************************************
			' * Verifica se o indicador a ser excluído não esta instalado na tabela
			' * InstalacaoGeral como Indicador de Feriados.
			' *******************************************************************************
			If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado") = mskcdIndicador.Text Then
				Call supSMsgBox("Este Indicador está Instalado para Feriados.", vbExclamation + vbOKOnly)
				supVoltaCampo(txtDsIndicador)
				Exit Sub
			End If
			' *******************************************************************************
			' * Verifica se o indicador a ser exluído não esta instalado na tabela
			' * Organograma como Indicador de Organograma.
			' *******************************************************************************
			If BuscaInformacaoTabela("GP", "Organograma", "cdIndicadorFuncional = " & mskcdIndicador.Text, "cdIndicadorFuncional") = mskcdIndicador.Text Then
				Call supSMsgBox("Este Indicador está Instalado para Organograma.", vbExclamation + vbOKOnly)
				supVoltaCampo(txtDsIndicador)
				Exit Sub
			End If
			' *******************************************************************************
			' * Verifica se o indicador a ser exluído não esta instalado na tabela
			' * IndicadorFuncionalInstalacao como Instalado como um Indicador Funcional.
			' *******************************************************************************
			glbSQL = "Select * from IndicadorFuncionalInstalacao  "
			glbSQL = glbSQL & "  Where CdIndicador =" & CInt(Val(mskcdIndicador.Text))
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			glbParametro = glbSnapShot.RecordCount
			Call glbSnapShot.Close()
			If Val(glbParametro) > 0 Then
				Call supSMsgBox("Este Indicador está Instalado na Parametrização de Indicador Funcional.", vbExclamation + vbOKOnly)
				supVoltaCampo(txtDsIndicador)
				Exit Sub
			End If
			' *******************************************************************************
		End If

		' From here on, runtime errors jump to Erro_Exclui instead of being raised.
		If Not supPermiteExclusao(Me, False, True) Then
			Exit Sub
		End If

		On Error GoTo Erro_Exclui

		' A blank description means no record is loaded, so nothing is deleted and focus returns
		' to the description.
		If Trim(txtDsIndicador.Text) = "" Then
			supVoltaCampo(txtDsIndicador)
			Exit Sub
		End If

		' The row is re-read so that a code that does not exist gets the "não existe" message
		' instead of a silent delete.
		glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, snpIndicador) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Call supLimpaForm(Me)
			Exit Sub
		End If
		If Not snpIndicador.EOF Then
			Call snpIndicador.Close()
			' Authorization is checked only after the user confirms, and the transaction opens
			' only after that.
			If supConfirmaExclusao() Then
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
				Call supBeginTrans()
				' The sequences are deleted before the indicator row, in one transaction; if
				' either statement fails, both are rolled back and the form is cleared.
				glbSQL = "DELETE * "
				glbSQL = glbSQL & " FROM IndicadorFuncionalSequencia "
				glbSQL = glbSQL & "WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenSnapshot, glbPlataforma) Then
					Call supRollback()
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Call supLimpaForm(Me)
					Exit Sub
				End If
				glbSQL = "DELETE * FROM IndicadorFuncional WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenSnapshot, glbPlataforma) Then
					Call supRollback()
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Call supLimpaForm(Me)
					Exit Sub
				End If
				' *******************************************************************************
				' * Log de Alteração
				' *******************************************************************************
				supLogAtualizacao(sbbButtonBar.Menu, "EXC Indicador" & "-" & "cdIndicador" & ":" & mskcdIndicador.Text)
				' *******************************************************************************
				Call AtualizaOrganogramaQuebra("IndicadorFuncionalSequencia")
				' *******************************************************************************
				Call DeletaFiltroResultadoCod(0, 0, 46)
				Call supCommitTrans()
			Else
				supVoltaCampo(txtDsIndicador)
				Exit Sub
			End If
		Else
			Call snpIndicador.Close()
			Call supSMsgBox("Registro não existe para exclusão.", vbExclamation + vbOKOnly)
			supVoltaCampo(txtDsIndicador)
		End If

		' Reached after a successful delete and after the "registro não existe" message; both
		' paths end with a cleared form.
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Call supLimpaForm(Me)

		Exit Sub

Erro_Exclui:

		' supVerificaErro decides the outcome. Retry re-executes the failing statement through
		' Resume. Leave clears the form and restores the pointer. Any other result simply ends the
		' routine.
		Select Case supVerificaErro(Err())
			Case Outcome.Retry
				Resume
			Case Outcome.Leave
				Call supLimpaForm(Me)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select

	End Sub

	''' <summary>
	''' Saves the indicator and its sequence grid. The checks run in this order: duplicate sequence
	''' numbers, save permission, a non-blank description, the group field, and a description on
	''' every grid row. For an empty row, the cursor moves to column 2 of the first such row. The
	''' write then runs in one transaction: insert or update the indicator, log, delete all stored
	''' sequences and reinsert the grid rows.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

		' *******************************************************************************
		' * Verifica se tem Sequência duplicada
		' *******************************************************************************
		If funSequenciaExiste(True) Then
			Exit Sub
		End If

		If Not supPermiteGravacao(Me, False, True) Then
			Exit Sub
		End If

		If Trim(txtDsIndicador.Text) = "" Then
			Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
			supVoltaCampo(txtDsIndicador)
			Exit Sub
		End If

		' A blank group goes to supCampoPreenchido, which decides whether to stop. If the save
		' continues, the group is stored as Null.
		If Trim(mskcdGrupoIndicador.Text) = "" Then
			If Not supCampoPreenchido(mskcdGrupoIndicador) Then
				Exit Sub
			End If
		End If

		' *******************************************************************************
		' * Verifica Se o Grupo do Indicador Permite Sequência Diferente de Zero
		' *******************************************************************************
		glbSQL = "Select * from IndicadorFuncionalGrupo"
		glbSQL = glbSQL & " where cdGrupoIndicador = " & Val(mskcdGrupoIndicador.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
			Exit Sub
		End If
		If Not glbSnapShot.EOF Then
			If glbSnapShot("inAgruparHierarquia").Value Then
				glbItemSelect = " Grupo do Indicador não Permite Seq. Zero"
			Else
				glbItemSelect = " Grupo do Indicador só Permite Seq. Zero"
			End If
		End If
		Call glbSnapShot.Close()
		' *******************************************************************************

		' *******************************************************************************
		' * Verifica Conteúdos Obrigatórios
		' *******************************************************************************
		For locContador = 1 To VB6ArrayMethods.UBound6(locSequencia, 1)
			' This test is not trimmed, so a description of only spaces passes here; the insert
			' loop below then skips that row.
			If locSequencia(locContador).dsNivel = "" Then
				Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
				trgSequencia.ColumnIndex = 2
				trgSequencia.RowIndex = locContador
				supVoltaCampo(trgSequencia)
				Exit Sub
			End If
		Next

		' *******************************************************************************
		' * Grava Registros
		' *******************************************************************************
		On Error GoTo Erro_Grava

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		' Authorization is checked before the transaction opens, so a refusal leaves nothing to
		' roll back.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

		Call supBeginTrans()

		glbSQL = "SELECT TOP 1 CdIndicador FROM IndicadorFuncional WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, snpIndicador) Then
			Call supLimpaForm(Me)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' No row with this code means a new indicator, written with INSERT. Otherwise an UPDATE
		' rewrites every column except the code.
		If snpIndicador.EOF Then

			locRetorno = 0

			glbSQL = "INSERT INTO IndicadorFuncional ("
			glbSQL = glbSQL & "CdIndicador, "
			glbSQL = glbSQL & "DsIndicador,cdGrupoIndicador,nrSequenciaGrupo,inObrigatorioFuncionario) values("
			glbSQL = glbSQL & Val(mskcdIndicador.Text) & ", "
			' Doubling single quotes keeps a description that contains an apostrophe a valid SQL
			' literal.
			glbSQL = glbSQL & "'" & Replace(txtDsIndicador.Text, "'", "''") & "',"
			glbSQL = glbSQL & IIf(Trim(mskcdGrupoIndicador.Text) = "", "Null", Val(mskcdGrupoIndicador.Text)) & ","
			glbSQL = glbSQL & Val(locNrSequenciaGrupo) & ","
			' A checkbox value of 1 is stored as -1, the true value of a boolean column; any other
			' value is stored as 0.
			glbSQL = glbSQL & If(chkinObrigatorioFuncionario.Value = 1, -1, 0)
			glbSQL = glbSQL & ") "

		Else

			locRetorno = -1

			glbSQL = "UPDATE IndicadorFuncional SET "
			glbSQL = glbSQL & "DsIndicador = '" & Replace(txtDsIndicador.Text, "'", "''") & "',"
			glbSQL = glbSQL & "cdGrupoIndicador =" & IIf(Trim(mskcdGrupoIndicador.Text) = "", "Null", Val(mskcdGrupoIndicador.Text)) & ","
			glbSQL = glbSQL & "nrSequenciaGrupo =" & Val(locNrSequenciaGrupo) & ","
			glbSQL = glbSQL & "inObrigatorioFuncionario =" & If(chkinObrigatorioFuncionario.Value = 1, -1, 0)
			glbSQL = glbSQL & " WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))

		End If

		' Only EOF was needed from this read, so it is closed before the statement runs.
		Call snpIndicador.Close()

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenSnapshot, glbPlataforma) Then
			Call supRollback()
			Call supLimpaForm(Me)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' *******************************************************************************
		' * Log de Alteração
		' *******************************************************************************
		supLogAtualizacao(sbbButtonBar.Menu, CStr(IIf(locRetorno = 0, "INC", "ALT")) & " Indicador" & "-" & "cdIndicador" & ":" & mskcdIndicador.Text)
		' *******************************************************************************

		' *******************************************************************************
		' * Deleta antigas Sequências
		' *******************************************************************************
		glbSQL = "DELETE * "
		glbSQL = glbSQL & " FROM IndicadorFuncionalSequencia "
		glbSQL = glbSQL & "WHERE CdIndicador = " & Val(mskcdIndicador.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenSnapshot, glbPlataforma) Then
			Call supRollback()
			Call supLimpaForm(Me)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' *******************************************************************************
		' * Grava Sequência
		' *******************************************************************************
		For locContador = 1 To VB6ArrayMethods.UBound6(locSequencia, 1)
			' Rows whose trimmed description is empty are not stored. Example: a row with only
			' spaces passes the earlier check and is dropped here.
			If Trim(locSequencia(locContador).dsNivel) <> "" Then
				glbSQL = "INSERT INTO IndicadorFuncionalSequencia ("
				glbSQL = glbSQL & "CdIndicador, "
				glbSQL = glbSQL & "nrSequencia, "
				glbSQL = glbSQL & "DsSequencia) "
				glbSQL = glbSQL & " VALUES ("
				glbSQL = glbSQL & CInt(Val(mskcdIndicador.Text)) & ", "
				glbSQL = glbSQL & locSequencia(locContador).cdNivel & ", "
				glbSQL = glbSQL & "'" & Replace(Trim(locSequencia(locContador).dsNivel), "'", "''") & "'"
				glbSQL = glbSQL & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenSnapshot, glbPlataforma) Then
					Call supRollback()
					Call supLimpaForm(Me)
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
			End If
		Next

		' *******************************************************************************
		' * Chamada para gravar quebras do Plano de Cargos e Carreira para Confirmação
		' *******************************************************************************
		Call AtualizaOrganogramaQuebra("IndicadorFuncionalSequencia")

		' *******************************************************************************
		' * Trata Filtro Resultado Favoritos
		' *******************************************************************************
		Call DeletaFiltroResultadoCod(0, 0, 46)

		' The commit comes only after the sequences, the organogram update and the favorites
		' cleanup have been called.
		Call supCommitTrans()

		Call supLimpaForm(Me)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

' Same recovery as Erro_Exclui: Retry repeats the failing statement, Leave clears the form, and
' any other result ends the routine.
Erro_Grava:

		Select Case supVerificaErro(Err())
			Case Outcome.Retry
				Resume
			Case Outcome.Leave
				Call supLimpaForm(Me)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Case Else
				Exit Sub
		End Select
	End Sub

	''' <summary>
	''' Prints every indicator with its sequences, one line per sequence, grouped by code. The WHERE
	''' join leaves out indicators that have no sequences. An empty result shows "Tabela Vazia." and
	''' prints nothing.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		Dim odta As DAORecordset
		' *******************************************************************************
		' * Monta SQL
		' *******************************************************************************
		Try

			glbSQL = " SELECT  IndicadorFuncional.cdIndicador, IndicadorFuncional.dsIndicador, IndicadorFuncionalSequencia.nrSequencia, IndicadorFuncionalSequencia.dsSequencia "
			glbSQL = glbSQL & " FROM IndicadorFuncional, IndicadorFuncionalSequencia "
			glbSQL = glbSQL & " Where IndicadorFuncional.cdIndicador = IndicadorFuncionalSequencia.cdIndicador "
			glbSQL = glbSQL & " ORDER BY IndicadorFuncional.CdIndicador, IndicadorFuncionalSequencia.nrSequencia "

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, odta) Then
			Else

				' *******************************************************************************
				' * Vê se recordset está vazio
				' *******************************************************************************
				If odta.EOF Then
					Call supSMsgBox("Tabela Vazia.", vbExclamation + vbOKOnly)
				Else
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
					' *******************************************************************************
					' * Inicializa Saída
					' *******************************************************************************
					If supInicializaRelatorio(213, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

						' glbSQL is reused here to hold the last printed code. Starting it at " "
						' makes the first row open a group. Example: rows (5,1), (5,2), (7,1)
						' print a blank line and code 5 with its description, then a line with
						' only the second sequence, then a blank line and code 7.
						glbSQL = " "

						Do While Not odta.EOF

							' Stops early when the report is cancelled; supFinalizaRelatorio still
							' runs afterwards.
							If glbRelatorioCancelado Then Exit Do

							If glbSQL <> CStr(odta("cdIndicador").Value) Then
								supImprimeLinha(" ", "")
								glbSQL = odta("cdIndicador").Value
								glbColunas(1).dsTexto = odta("cdIndicador").Value
								glbColunas(2).dsTexto = " "
								glbColunas(3).dsTexto = odta("dsIndicador").Value
							Else
								glbColunas(1).dsTexto = " "
								glbColunas(2).dsTexto = " "
								glbColunas(3).dsTexto = " "
							End If

							glbColunas(4).dsTexto = " "
							' The "0000" format pads the sequence number, so 3 prints as 0003,
							' followed by a dash and the sequence description.
							glbColunas(5).dsTexto = VB6Methods.Format6(odta("nrSequencia").Value, "0000", 0, 0) & "-" & odta("dsSequencia").Value

							supMontaImprimeLinhaDetalhe()

							odta.MoveNext()

						Loop

						supFinalizaRelatorio(Nothing)
					End If

				End If
			End If

			Call odta.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			' Focus returns to the code field if it is editable, otherwise to the description.
			If mskcdIndicador.Enabled Then
				supVoltaCampo(mskcdIndicador)
			ElseIf txtDsIndicador.Enabled Then
				supVoltaCampo(txtDsIndicador)
			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Loads the indicator with the highest code below the typed one; the MAX subquery finds it. If
	''' there is none, the form stays as it is. The button is disabled while the query runs, so
	''' repeated clicks are ignored.
	''' </summary>
	Private Sub cmdIndicadorAnterior_Click() Handles cmdIndicadorAnterior.Click

		Try

			cmdIndicadorAnterior.Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "SELECT * FROM IndicadorFuncional WHERE CdIndicador in"
			glbSQL = glbSQL & " (SELECT max(cdIndicador) FROM IndicadorFuncional WHERE CdIndicador < " & CInt(Val(mskcdIndicador.Text)) & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			' *******************************************************************************
			' * Verifica se não há Anterior
			' *******************************************************************************
			If glbSnapShot.EOF Then
				Call glbSnapShot.Close()
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				cmdIndicadorAnterior.Enabled = True
				If mskcdIndicador.Enabled Then
					supVoltaCampo(mskcdIndicador)
				ElseIf txtDsIndicador.Enabled Then
					supVoltaCampo(txtDsIndicador)
				End If
				Exit Sub
			End If

			' *******************************************************************************
			' * Leitura de Registro
			' *******************************************************************************
			snpIndicador = glbSnapShot.Clone
			Call glbSnapShot.Close()

			mskcdIndicador.Text = snpIndicador("cdIndicador").Value

			Call TestaLido()

			' Codes above 999 are locked unless the main window caption contains ÓRGÃO
			' DEMONSTRAÇÃO. For them, delete and save are off, except for codes 1001, 1002 and
			' 1003, which may be saved but with the description, group and grid locked. For other
			' codes, the buttons follow the user's permissions and the fields are editable.
			' Example: code 1002 under a normal caption can be saved, and only the checkbox can
			' change.
			If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And Val(mskcdIndicador.Text) > 999 Then
				sbbButtonBar.set_ButtonEnabled("Exclui", False)
				sbbButtonBar.set_ButtonEnabled("Grava", False)
				If Val(mskcdIndicador.Text) = 1001 Or Val(mskcdIndicador.Text) = 1002 Or Val(mskcdIndicador.Text) = 1003 Then
					sbbButtonBar.set_ButtonEnabled("Grava", True)
					trgSequencia.Editable = False
					txtDsIndicador.Enabled = False
					mskcdGrupoIndicador.Enabled = False
				End If
			Else
				sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
				sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
				trgSequencia.Editable = True
				txtDsIndicador.Enabled = True
				mskcdGrupoIndicador.Enabled = True
			End If
			sbbButtonBar.set_ButtonEnabled("Limpa", True)

			' The code is locked once a record is loaded; Limpa and Limpa_Form re-enable it.
			mskcdIndicador.Enabled = False

			If txtDsIndicador.Enabled Then
				supVoltaCampo(txtDsIndicador)
			End If
			cmdIndicadorAnterior.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			Call snpIndicador.Close()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Clears the grid and the fields, turns save and delete off, proposes the next free code
	''' through sequencia and returns focus to the code.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		Try

			ReDim locSequencia(0)
			trgSequencia.Rows = 0
			trgSequencia.Refresh(0)

			sbbButtonBar.set_ButtonEnabled("Grava", False)
			sbbButtonBar.set_ButtonEnabled("Exclui", False)

			'atribui valores default aos campos texto e máscara
			Call Limpa_Form()
			Call sequencia()

			supVoltaCampo(mskcdIndicador)

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Loads the lowest code, following the same flow as the previous-record button. On an empty
	''' table, focus goes to the description if that field is enabled.
	''' </summary>
	Private Sub cmdPrimeiroIndicador_Click() Handles cmdPrimeiroIndicador.Click

		Try

			cmdPrimeiroIndicador.Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional ORDER BY CdIndicador"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			' *******************************************************************************
			' * Verifica se Tabela Está Vazia
			' *******************************************************************************
			If glbSnapShot.EOF Then
				Call glbSnapShot.Close()
				If txtDsIndicador.Enabled Then
					supVoltaCampo(txtDsIndicador)
				End If
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				cmdPrimeiroIndicador.Enabled = True
				Exit Sub
			End If

			' *******************************************************************************
			' * Leitura de Registro
			' *******************************************************************************
			snpIndicador = glbSnapShot.Clone
			Call glbSnapShot.Close()

			mskcdIndicador.Text = snpIndicador("cdIndicador").Value

			Call TestaLido()

			If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And Val(mskcdIndicador.Text) > 999 Then
				sbbButtonBar.set_ButtonEnabled("Exclui", False)
				sbbButtonBar.set_ButtonEnabled("Grava", False)
				If Val(mskcdIndicador.Text) = 1001 Or Val(mskcdIndicador.Text) = 1002 Or Val(mskcdIndicador.Text) = 1003 Then
					sbbButtonBar.set_ButtonEnabled("Grava", True)
					trgSequencia.Editable = False
					txtDsIndicador.Enabled = False
					mskcdGrupoIndicador.Enabled = False
				End If
			Else
				sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
				sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
				trgSequencia.Editable = True
				txtDsIndicador.Enabled = True
				mskcdGrupoIndicador.Enabled = True
			End If
			sbbButtonBar.set_ButtonEnabled("Limpa", True)

			mskcdIndicador.Enabled = False

			If txtDsIndicador.Enabled Then
				supVoltaCampo(txtDsIndicador)
			End If
			cmdPrimeiroIndicador.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			Call snpIndicador.Close()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Loads the next higher code with TOP 1 and ORDER BY. At the end of the table the form stays
	''' as it is.
	''' </summary>
	Private Sub cmdProximoIndicador_Click() Handles cmdProximoIndicador.Click

		Try

			cmdProximoIndicador.Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional WHERE CdIndicador > " & CInt(Val(mskcdIndicador.Text)) & " ORDER BY CdIndicador "
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			' *******************************************************************************
			' * Verifica se não há Próximo
			' *******************************************************************************
			If glbSnapShot.EOF Then
				Call glbSnapShot.Close()
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				cmdProximoIndicador.Enabled = True
				If mskcdIndicador.Enabled Then
					supVoltaCampo(mskcdIndicador)
				ElseIf txtDsIndicador.Enabled Then
					supVoltaCampo(txtDsIndicador)
				End If
				Exit Sub
			End If

			' *******************************************************************************
			' * Leitura de Registro
			' *******************************************************************************
			snpIndicador = glbSnapShot.Clone
			Call glbSnapShot.Close()

			mskcdIndicador.Text = snpIndicador("cdIndicador").Value

			Call TestaLido()

			If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And Val(mskcdIndicador.Text) > 999 Then
				sbbButtonBar.set_ButtonEnabled("Exclui", False)
				sbbButtonBar.set_ButtonEnabled("Grava", False)
				If Val(mskcdIndicador.Text) = 1001 Or Val(mskcdIndicador.Text) = 1002 Or Val(mskcdIndicador.Text) = 1003 Then
					sbbButtonBar.set_ButtonEnabled("Grava", True)
					trgSequencia.Editable = False
					txtDsIndicador.Enabled = False
					mskcdGrupoIndicador.Enabled = False
				End If
			Else
				sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
				sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
				trgSequencia.Editable = True
				txtDsIndicador.Enabled = True
				mskcdGrupoIndicador.Enabled = True
			End If

			sbbButtonBar.set_ButtonEnabled("Limpa", True)

			mskcdIndicador.Enabled = False

			If txtDsIndicador.Enabled Then
				supVoltaCampo(txtDsIndicador)
			End If
			cmdProximoIndicador.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			Call snpIndicador.Close()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Loads the highest code by using TOP 1 with a descending order.
	''' </summary>
	Private Sub cmdUltimoIndicador_Click() Handles cmdUltimoIndicador.Click

		Try

			cmdUltimoIndicador.Enabled = False

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional ORDER BY CdIndicador DESC"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			' *******************************************************************************
			' * Verifica se Tabela está Vazia
			' *******************************************************************************
			If glbSnapShot.EOF Then
				Call glbSnapShot.Close()
				If txtDsIndicador.Enabled Then
					supVoltaCampo(txtDsIndicador)
				End If
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				cmdUltimoIndicador.Enabled = True
				Exit Sub
			End If

			' *******************************************************************************
			' * Leitura de Registro
			' *******************************************************************************
			snpIndicador = glbSnapShot.Clone
			Call glbSnapShot.Close()

			mskcdIndicador.Text = snpIndicador("cdIndicador").Value

			Call TestaLido()

			If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And Val(mskcdIndicador.Text) > 999 Then
				sbbButtonBar.set_ButtonEnabled("Exclui", False)
				sbbButtonBar.set_ButtonEnabled("Grava", False)
				If Val(mskcdIndicador.Text) = 1001 Or Val(mskcdIndicador.Text) = 1002 Or Val(mskcdIndicador.Text) = 1003 Then
					sbbButtonBar.set_ButtonEnabled("Grava", True)
					trgSequencia.Editable = False
					txtDsIndicador.Enabled = False
					mskcdGrupoIndicador.Enabled = False
				End If
			Else
				sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
				sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
				trgSequencia.Editable = True
				txtDsIndicador.Enabled = True
				mskcdGrupoIndicador.Enabled = True
			End If

			sbbButtonBar.set_ButtonEnabled("Limpa", True)

			mskcdIndicador.Enabled = False

			If txtDsIndicador.Enabled Then
				supVoltaCampo(txtDsIndicador)
			End If
			cmdUltimoIndicador.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			Call snpIndicador.Close()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Removes the selected grid row after checking that its sequence number is not referenced. The
	''' references checked are employees, IndicadorFuncionalInstalacao, a contábil variable table
	''' and a lotação. Only the array changes here; the database changes on the next Grava. A
	''' RowIndex of 0 means no row is selected, and nothing happens.
	''' </summary>
	Private Sub excluilinha()

		If trgSequencia.RowIndex > 0 Then
			' *******************************************************************************
			' * Verificação se existe associação para a sequência.
			' *******************************************************************************
			glbSQL = "Select CdIndicador from IndicadorFuncionalFuncionario "
			glbSQL = glbSQL & "  where CdIndicador =" & Val(mskcdIndicador.Text)
			glbSQL = glbSQL & "  and   nrSequencia =" & CInt(Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			glbParametro = glbSnapShot.RecordCount
			Call glbSnapShot.Close()
			If Val(glbParametro) > 0 Then
				Call supSMsgBox("Existe Funcionário Cadastrado para esta Sequência.", vbExclamation + vbOKOnly)
				supVoltaCampo(trgSequencia)
				Exit Sub
			End If
			' *******************************************************************************
			' * Verificação se existe parametrização para a sequência.
			' *******************************************************************************
			glbSQL = "Select * from IndicadorFuncionalInstalacao"
			glbSQL = glbSQL & "  where CdIndicador =" & Val(mskcdIndicador.Text)
			glbSQL = glbSQL & "  and   nrSequencia =" & CInt(Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			glbParametro = glbSnapShot.RecordCount
			Call glbSnapShot.Close()
			If Val(glbParametro) > 0 Then
				Call supSMsgBox("Existe Parametrização Cadastrada para esta Sequência.", vbExclamation + vbOKOnly)
				supVoltaCampo(trgSequencia)
				Exit Sub
			End If

			If funCriticaICLotacao(Val(mskcdIndicador.Text), locSequencia(Me.trgSequencia.RowIndex).cdNivel) Then
				Call supSMsgBox("Existe Lotação Contábil cadastrada para esta Sequência.", vbExclamation + vbOKOnly)
				supVoltaCampo(Me.trgSequencia)
				Exit Sub
			End If
			'*********************************************************************
			'** checagem para que nao seja deletado um nivel do indicadorFuncional
			'** q já esteja instalado no Sistema.
			'*********************************************************************
			glbSQL = "Select * from TipoIntegracao"
			' Walks TipoIntegracao and queries the Variavel table named after each
			' cdTipoIntegracao. glbParametro becomes True on the first row found, and the walk
			' stops there.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, snpWork) Then
				Exit Sub
			End If
			Do While Not snpWork.EOF
				glbSQL = "Select * from Variavel" & snpWork("cdTipoIntegracao").Value
				glbSQL = glbSQL & "  where nrSequenciaIndicadorContabil =" & Val(mskcdIndicador.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
					Exit Sub
				End If
				glbParametro = False
				If Not glbSnapShot.EOF Then
					glbParametro = True
					Call glbSnapShot.Close()
					Exit Do
				Else
					Call glbSnapShot.Close()
				End If
				snpWork.MoveNext()
			Loop
			Call snpWork.Close()
			If glbParametro Then
				Call supSMsgBox("Existe Conta Contábil Cadastrada para esta Sequência.", vbExclamation + vbOKOnly)
				supVoltaCampo(Me.trgSequencia)
				Exit Sub
			End If

			' *******************************************************************************
			' * Verifica se existe Lotação Cadastrada para o Indicador/Sequência em Análise.
			' *******************************************************************************
			If zzzExisteLotacaoIndicadorSequencia(Val(Me.mskcdIndicador.Text), Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel) Then
				Call supSMsgBox("Existe Lotação cadastrada para esta sequência.", vbExclamation + vbOKOnly)
				Exit Sub
			End If

			' Shifts the following rows down one slot before the array shrinks. Example: with 3
			' rows, deleting row 2 copies element 3 into 2, and ReDim Preserve then trims the
			' upper bound to 2.
			For locContador = CShort(trgSequencia.RowIndex + 1) To CShort(trgSequencia.Rows)
				locSequencia(locContador - 1).cdNivel = locSequencia(locContador).cdNivel
				locSequencia(locContador - 1).dsNivel = locSequencia(locContador).dsNivel
			Next

			' *******************************************************************************
			' * Monta nova matriz
			' *******************************************************************************
			ReDim Preserve locSequencia(VB6ArrayMethods.UBound6(locSequencia, 1) - 1)

			' A grid emptied by the removal gets one fresh row so editing can continue.
			If VB6ArrayMethods.UBound6(locSequencia, 1) = 0 Then
				' *******************************************************************************
				' * Acrescenta Nova Linha
				' *******************************************************************************
				Call IncluiNovaLinha()
			Else
				' The grid row count is set from the new upper bound, which keeps
				' trgSequencia_Fetch within the array.
				trgSequencia.Rows = VB6ArrayMethods.UBound6(locSequencia, 1)
				trgSequencia.Refresh(0)
			End If
		End If
	End Sub

	Private Function funCriticaICLotacao(PIndicador As Object, PSequencia As Object) As Short

		funCriticaICLotacao = 0

	End Function

	''' <summary>
	''' Sets the default control properties, then requires at least one Empresa row. Without one,
	''' the form is neither cleared nor armed for the first paint. Otherwise it sets the first-paint
	''' flag, resets the fields and proposes the next code.
	''' </summary>
	Private Sub Form_Load()

		Try

			Call ajustaPropriedadesPadrao(Me)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "SELECT TOP 1 NmEmpresa FROM Empresa "

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If

			If glbSnapShot.EOF Then
				Call glbSnapShot.Close()
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			locPrimeiraVez = True

			' *******************************************************************************
			' * Verifica as Sequências
			' *******************************************************************************
			Call Limpa_Form()
			Call sequencia()
			' *******************************************************************************

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Finds the lowest sequence number that no other row uses by testing candidates 1, 2, 3 and so
	''' on in the last array element. Example: rows 1, 2, 4 plus a new last row; 1 and 2 collide, 3
	''' is free and stays written there. The caller gets the number, and the last element already
	''' holds it.
	''' </summary>
	Private Function GetProximaSequencia() As Integer

		GetProximaSequencia = 1

		locSequencia(VB6ArrayMethods.UBound6(locSequencia, 1)).cdNivel = GetProximaSequencia
		Do While funSequenciaExiste(False)
			GetProximaSequencia = GetProximaSequencia + 1
			locSequencia(VB6ArrayMethods.UBound6(locSequencia, 1)).cdNivel = GetProximaSequencia
		Loop

	End Function

	''' <summary>
	''' Grows the array by one and sizes the grid to match. The new last row gets the next free
	''' number and an empty description. Called for new records, for emptied grids, and by the
	''' grid's insert key and RowInsert.
	''' </summary>
	Private Sub IncluiNovaLinha()

		' *******************************************************************************
		' * Monta nova matriz
		' *******************************************************************************
		Dim lacontador As Integer = VB6ArrayMethods.UBound6(locSequencia, 1) + 1

		ReDim Preserve locSequencia(lacontador)
		trgSequencia.Rows = VB6ArrayMethods.UBound6(locSequencia, 1)
		' GetProximaSequencia writes into this same last element while it probes, so the array
		' must already be grown.
		locSequencia(VB6ArrayMethods.UBound6(locSequencia, 1)).cdNivel = GetProximaSequencia()
		locSequencia(VB6ArrayMethods.UBound6(locSequencia, 1)).dsNivel = ""
		trgSequencia.Refresh(0)

	End Sub

	''' <summary>
	''' Reads the typed code. If the code is not stored, codes from 1000 up are refused unless the
	''' caption contains the demonstration text; otherwise a first grid row is added for the new
	''' record. If the code is stored, TestaLido fills the form. The field locks then follow the
	''' same above-999 rule, and the code field is disabled.
	''' </summary>
	Private Sub Leitura()


		' ***************************************************************************
		' * Monta SELECT
		' ***************************************************************************
		glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional WHERE CdIndicador = " & CInt(Val(mskcdIndicador.Text))
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, snpIndicador) Then
			Exit Sub
		End If

		' ***************************************************************************
		' * Se Não encontrou registro -> Permite Apenas Inserção
		' ***************************************************************************
		If snpIndicador.EOF Then
			' glbParametro serves here as the flag that allows the insert.
			glbParametro = True
			If Val(mskcdIndicador.Text) >= 1000 Then
				If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 Then
					glbParametro = False
				End If
			End If

			' *******************************************************************************
			' * Não Permite Inserção de Código Maior que 999
			' *******************************************************************************
			If Not CBool(glbParametro) Then
				Call supSMsgBox("Código não pode ser maior que 999 " & "(" & mskcdIndicador.Text & ").", vbExclamation + vbOKOnly)
				supVoltaCampo(mskcdIndicador)
				Exit Sub
			Else
				' *******************************************************************************
				' * Acrescenta Nova Linha
				' *******************************************************************************
				Call IncluiNovaLinha()
			End If

		Else

			Call TestaLido()

		End If

		' ***************************************************************************
		' * Libera Inserção
		' ***************************************************************************
		Call snpIndicador.Close()

		' For codes above 999 under a normal caption, save stays on while the description, group
		' and grid are locked; there is no special case for particular codes here.
		If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And (Val(mskcdIndicador.Text) > 999) Then
			If Val(mskcdIndicador.Text) >= 1000 Then
				sbbButtonBar.set_ButtonEnabled("Grava", True)
				trgSequencia.Editable = False
				txtDsIndicador.Enabled = False
				mskcdGrupoIndicador.Enabled = False
			End If
		Else
			sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))
			trgSequencia.Editable = True
			txtDsIndicador.Enabled = True
			mskcdGrupoIndicador.Enabled = True
		End If

		mskcdIndicador.Enabled = False
	End Sub

	''' <summary>
	''' Loads the stored sequences into locSequencia and sizes the grid to match. MoveLast and
	''' MoveFirst make RecordCount the full count before the array is sized. With no stored
	''' sequence, one new row is added instead. Rows keep the order the recordset returns, since the
	''' query has no ORDER BY.
	''' </summary>
	Private Sub LeNivel()

		' *******************************************************************************
		' * Lê os Níveis Cadastrados
		' *******************************************************************************
		glbSQL = "SELECT nrSequencia, DsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & Val(mskcdIndicador.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma, snpSequencia) Then
			Exit Sub
		End If

		' *******************************************************************************
		' * Inicializa Grid
		' *******************************************************************************
		ReDim locSequencia(0)

		If Not snpSequencia.EOF Then

			' *******************************************************************************
			' * Lê Sequências
			' *******************************************************************************
			Call snpSequencia.MoveLast(0)
			Call snpSequencia.MoveFirst()

			'* Estimando o tamanho para o vetor locSequencia()
			' *******************************************************************************
			ReDim locSequencia(snpSequencia.RecordCount)

			' *******************************************************************************
			' * Carrega os níveis para o vetor locSequencia()
			' *******************************************************************************
			For locContador = 1 To snpSequencia.RecordCount
				locSequencia(locContador).cdNivel = snpSequencia("nrSequencia").Value
				' Null descriptions become "" so the grid and Grava's empty-description check
				' treat them as blank.
				locSequencia(locContador).dsNivel = If(IsNull(snpSequencia("dsSequencia").Value), "", snpSequencia("dsSequencia").Value)
				Call snpSequencia.MoveNext()
			Next

			trgSequencia.Rows = VB6ArrayMethods.UBound6(locSequencia, 1)
			trgSequencia.Refresh(0)

		Else

			' *******************************************************************************
			' * Acrescenta Nova Linha
			' *******************************************************************************
			Call IncluiNovaLinha()
			trgSequencia.Refresh(0)

		End If

		Call snpSequencia.Close()

	End Sub

	''' <summary>
	''' Resets the grid array to no rows and empties the fields. It re-enables the code,
	''' description, group and checkbox, and turns save and delete off.
	''' </summary>
	Private Sub Limpa_Form()

		Try

			ReDim locSequencia(0)
			trgSequencia.Rows = 0
			trgSequencia.Refresh(0)

			' *******************************************************************************
			' * Ajusta Campos
			' *******************************************************************************
			txtDsIndicador.Enabled = True

			mskcdIndicador.Text = ""
			txtDsIndicador.Text = ""
			mskcdGrupoIndicador.Text = ""
			mskcdGrupoIndicador.Description = ""
			chkinObrigatorioFuncionario.Value = 0

			chkinObrigatorioFuncionario.Enabled = True

			mskcdGrupoIndicador.Enabled = True
			sbbButtonBar.set_ButtonEnabled("Grava", False)
			sbbButtonBar.set_ButtonEnabled("Exclui", False)

			mskcdIndicador.Enabled = True

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Validates the group code when focus leaves it. A blank code ends the check, after
	''' supCampoPreenchido has reported whatever it needs. Otherwise the code is looked up and its
	''' description is shown beside the field.
	''' </summary>
	Private Sub mskcdGrupoIndicador_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles mskcdGrupoIndicador.Leave

		Try

			If Not supValidaCampo(mskcdGrupoIndicador) Then
				Exit Sub
			End If

			mskcdGrupoIndicador.Description = ""

			If Trim(mskcdGrupoIndicador.Text) = "" Then
				If Not supCampoPreenchido(mskcdGrupoIndicador) Then
					Exit Sub
				Else
					Exit Sub
				End If
			End If

			glbSQL = "Select * from IndicadorFuncionalGrupo "
			glbSQL = glbSQL & " where cdGrupoIndicador =" & Val(mskcdGrupoIndicador.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
				Exit Sub
			End If
			If Not glbSnapShot.EOF Then
				mskcdGrupoIndicador.Description = glbSnapShot("DsGrupoIndicador").Value
			End If
			Call glbSnapShot.Close()

			' An empty description after the lookup means the group is not registered, so focus
			' returns to the field.
			If mskcdGrupoIndicador.Description = "" Then
				Call supSMsgBox("Grupo Indicador não cadastrado.", vbExclamation + vbOKOnly)
				supVoltaCampo(Me.mskcdGrupoIndicador)
				Exit Sub
			End If
		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Leaving the code field toward a navigation button is ignored, because those buttons load
	''' their own record relative to the current code. Otherwise an empty code is refused, and a
	''' filled one is loaded through Leitura.
	''' </summary>
	Private Sub mskcdIndicador_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles mskcdIndicador.Leave

		Try

			If Me.ActiveControl6 Is cmdProximoIndicador Then Exit Sub
			If Me.ActiveControl6 Is cmdIndicadorAnterior Then Exit Sub
			If Me.ActiveControl6 Is cmdPrimeiroIndicador Then Exit Sub
			If Me.ActiveControl6 Is cmdUltimoIndicador Then Exit Sub

			If Not supValidaCampo(mskcdIndicador) Then
				Exit Sub
			End If

			If mskcdIndicador.Text = "" Then
				Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
				supVoltaCampo(mskcdIndicador)
				Exit Sub
			Else
				Call Leitura()
			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Proposes a code for a new indicator, one above the highest code in the allowed range. Under
	''' a normal caption the range is codes up to 999, with 1 as default; under the demonstration
	''' caption it is codes above 999, with 1000 as default. Example: a highest code of 57 gives 58.
	''' </summary>
	Private Sub sequencia()

		' *******************************************************************************
		' * Localiza Último Indicador
		' *******************************************************************************
		glbSQL = "SELECT MAX(CdIndicador) as UltimoIndicador FROM IndicadorFuncional "
		If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 Then
			glbSQL = glbSQL & " where cdIndicador <= 999"
			glbParametro = "1"
		Else
			glbSQL = glbSQL & " where cdIndicador > 999"
			glbParametro = "1000"
		End If
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' MAX over an empty range returns Null, and in that case the default held in glbParametro
		' is used.
		If Not IsNull(glbSnapShot("UltimoIndicador").Value) Then
			mskcdIndicador.Text = glbSnapShot("UltimoIndicador").Value + 1
		Else
			mskcdIndicador.Text = glbParametro
		End If
		Call glbSnapShot.Close()

	End Sub

	''' <summary>
	''' Copies the open snpIndicador row into the controls. The checkbox is forced off and disabled
	''' when the indicator appears in IndicadorFuncionalInstalacao. Delete follows the permission
	''' check, except for codes above 999 under a normal caption. Must run before snpIndicador is
	''' closed.
	''' </summary>
	Private Sub TestaLido()
		txtDsIndicador.Text = snpIndicador("dsIndicador").Value
		mskcdGrupoIndicador.Text = snpIndicador("cdgrupoindicador").Value
		mskcdGrupoIndicador.Description = ""
		If Trim(mskcdGrupoIndicador.Text) <> "" Then
			mskcdGrupoIndicador.Description = BuscaDescricao("IndicadorFuncionalGrupo", CStr(VB.Val(mskcdGrupoIndicador.Text)), "cdGrupoIndicador", "dsGrupoIndicador", "")
		End If
		locNrSequenciaGrupo = snpIndicador("nrSequenciaGrupo").Value
		If snpIndicador("inObrigatorioFuncionario").Value = 0 Then
			chkinObrigatorioFuncionario.Value = 0
		Else
			chkinObrigatorioFuncionario.Value = 1
		End If
		glbSQL = "Select CdIndicador FROM IndicadorFuncionalInstalacao "
		glbSQL = glbSQL & " WHERE CdIndicador = " & Val(mskcdIndicador.Text)
		' If this query fails, neither the grid nor the delete button is refreshed.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DataSets_TypeConstants.dbOpenDynaset, glbPlataforma) Then
		Else
			If Not glbSnapShot.EOF Then
				chkinObrigatorioFuncionario.Value = 0
				chkinObrigatorioFuncionario.Enabled = False
			Else
				chkinObrigatorioFuncionario.Enabled = True
			End If
			glbSnapShot.Close()

			' *******************************************************************************
			' * Lê os Níveis Cadastrados
			' *******************************************************************************
			LeNivel()

			' *******************************************************************************
			' * Permite Exclusão
			' *******************************************************************************

			If InStr((UCase(mdiPrincipal.Caption)), UCase("ÓRGÃO DEMONSTRAÇÃO")) = 0 And (Val(mskcdIndicador.Text) > 999) Then
			Else
				sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
			End If
		End If
	End Sub

	''' <summary>
	''' Passes cell edits to the shared grid helper, but only once the grid has rows.
	''' </summary>
	Private Sub trgSequencia_CellChange() Handles trgSequencia.CellChange
		Try

			If trgSequencia.Rows = 0 Then Exit Sub

			Call supTGCellChange(trgSequencia)

		Catch ex As Exception

			supTrataErro(Err(), Nothing)
		End Try
	End Sub


	''' <summary>
	''' After a lookup, supTGItemSelect writes glbItemSelect into the current cell, and TAB moves on
	''' so that the cell is validated.
	''' </summary>
	Private Sub trgSequencia_ButtonClick() Handles trgSequencia.ButtonClick
		Try

			If glbItemSelect <> "" Then
				'Coloca os dados no grid
				' *******************************************************************************

				Call supTGItemSelect(trgSequencia)
				SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub
	Private Sub trgSequencia_ColumnChange() Handles trgSequencia.ColumnChange
		Try

			If trgSequencia.Rows Then

			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Virtual-grid callback: the grid asks for each cell, and column 1 gets cdNivel and column 2
	''' gets dsNivel of locSequencia(Row). Other columns keep the value passed in.
	''' </summary>
	Private Sub trgSequencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencia.Fetch
		' *******************************************************************************
		' * Preenchimento das Células da Coluna
		' *******************************************************************************

		Try

			Select Case col

				Case 1

					Value = Trim(locSequencia(Row).cdNivel)

				Case 2

					Value = Trim(locSequencia(Row).dsNivel)

			End Select

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub trgSequencia_Enter(eventSender As Object, eventArgs As EventArgs) Handles trgSequencia.Enter

		Try

			Call supTGGotFocus(trgSequencia)

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub trgSequencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgSequencia.KeyDown

		Try

			' supTGKeyDown turns the key into an action code. The 1000 branch adds a row, 1100
			' deletes the current row, and 1200 repeats the lookup-button handling; other values
			' do nothing here.
			Select Case supTGKeyDown(trgSequencia, KeyCode, Shift)
				Case 1000
					' *******************************************************************************
					' * Insere Nova Linha
					' *******************************************************************************
					Call IncluiNovaLinha()
				Case 1100
					' *******************************************************************************
					' * Verifica se tem feriado na Sequência
					' *******************************************************************************
					If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado") = mskcdIndicador.Text Then
						If Val(BuscaInformacaoTabela("GP", "Feriado", " nrSequenciaIndicador = " & Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel, "nrSequenciaIndicador")) = Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel Then
							Call supSMsgBox("Existe feriado cadastrado para esta sequência.", vbExclamation + vbOKOnly)
							Exit Sub
						End If
					End If
					' *******************************************************************************
					' * Exclui Linha
					' *******************************************************************************
					Call excluilinha()
				Case 1200
					Call trgSequencia_ButtonClick()
			End Select

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Every insert started from the grid appends a row at the end; the Row argument is not used.
	''' </summary>
	Private Sub trgSequencia_RowInsert(ByVal Row As Integer) Handles trgSequencia.RowInsert

		Try

			' *******************************************************************************
			' * Acrescenta Nova Linha
			' *******************************************************************************
			Call IncluiNovaLinha()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub trgSequencia_RowDelete(ByVal Row As Integer) Handles trgSequencia.RowDelete

		Try

			' Row deletes are ignored while the delete button is disabled, for example for
			' reserved codes or before a record is loaded.
			If Not sbbButtonBar.get_ButtonEnabled("Exclui") Then Exit Sub

			' *******************************************************************************
			' * Verifica Se Sequência Pode ser excluída
			' *******************************************************************************
			' * Verifica se tem feriado na Sequência
			' *******************************************************************************
			If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado") = mskcdIndicador.Text Then
				If Val(BuscaInformacaoTabela("GP", "Feriado", " nrSequenciaIndicador = " & CStr(Me.locSequencia(Row).cdNivel), "nrSequenciaIndicador")) = Me.locSequencia(Row).cdNivel Then
					Call supSMsgBox("Existe feriado cadastrado para esta sequência.", vbExclamation + vbOKOnly)
					Exit Sub
				End If
			End If

			' *******************************************************************************
			' * Exclui Linha
			' *******************************************************************************
			Call excluilinha()

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Typing into a row is blocked when this is the holiday indicator and a holiday uses the row's
	''' sequence; setting KeyAscii to 0 swallows the key. Otherwise the key goes to supTGKeyPress.
	''' </summary>
	Private Sub trgSequencia_KeyPress(ByRef KeyAscii As Short) Handles trgSequencia.KeyPress
		Try

			' *******************************************************************************
			' * Verifica se tem feriado na Sequência
			' *******************************************************************************
			If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado") = mskcdIndicador.Text Then
				If Val(BuscaInformacaoTabela("GP", "Feriado", " nrSequenciaIndicador = " & CStr(Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel), "nrSequenciaIndicador")) = Me.locSequencia(Me.trgSequencia.RowIndex).cdNivel Then
					KeyAscii = 0
					Call supSMsgBox("Existe feriado cadastrado para esta sequência.", vbExclamation + vbOKOnly)
					Exit Sub
				End If
			End If

			' *******************************************************************************
			' * Trata a Entrada de Dados
			' *******************************************************************************
			If funCriticaICLotacao(Val(mskcdIndicador.Text), locSequencia(Me.trgSequencia.RowIndex).cdNivel) Then
				Call supSMsgBox("Existe Lotação Contábil cadastrada para Esta Sequência.", vbExclamation + vbOKOnly)
				supVoltaCampo(Me.trgSequencia)
				Exit Sub
			Else
				Call supTGKeyPress(trgSequencia, KeyAscii)
			End If
		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub trgSequencia_Leave(eventSender As Object, eventArgs As EventArgs) Handles trgSequencia.Leave

		Try

			' A Retry result means the pending cell still needs a correction, so focus is pulled
			' back to the grid.
			If supTGLostFocus(trgSequencia) = Outcome.Retry Then
				supVoltaCampo(trgSequencia)
			End If
		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	Private Sub trgSequencia_RowChange() Handles trgSequencia.RowChange
		Try

			If trgSequencia.Rows Then

			End If

		Catch ex As Exception

			supTrataErro(Err(), Nothing)
		End Try
	End Sub
	''' <summary>
	''' Stores a cell edit in locSequencia. In column 1 a blank value gets a generated number, and a
	''' duplicate cancels the edit and sends HOME to the editor. In column 2 a blank description is
	''' refused the same way. Setting RefreshRow redraws the edited row.
	''' </summary>
	Private Sub trgSequencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSequencia.CellValidate

		Try

			If Not supValidaCampo(trgSequencia) Then
				Exit Sub
			End If

			Select Case col

				Case 1
					If Trim(Value) = "" Then
						Value = GetProximaSequencia()
					End If
					locSequencia(Row).cdNivel = Val(Value)
					' cdNivel is already written when the duplicate is found, so the array holds
					' it until the user changes it; in the meantime Grava's duplicate check stops
					' any save.
					If funSequenciaExiste(True) Then
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						'Foi incluído essa rotina porque o grid não estava atualizando.
						trgSequencia.RefreshRow = trgSequencia.RowIndex
					End If
				Case 2

					If Trim(Value) = "" Then
						Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					Else
						locSequencia(Row).dsNivel = Value

						'Foi incluído essa rotina porque o grid não estava atualizando.
						trgSequencia.RefreshRow = trgSequencia.RowIndex
					End If
			End Select

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Validates the description and lets supCampoPreenchido report it when it is empty.
	''' </summary>
	Private Sub txtDsIndicador_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtDsIndicador.Leave

		Try

			If Not supValidaCampo(txtDsIndicador) Then
				Exit Sub
			End If

			Call supCampoPreenchido(txtDsIndicador)

		Catch ex As Exception

			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

End Class
