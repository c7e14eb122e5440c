' Drives the process-type maintenance screen, in which each TipoProcesso code gets a set of verbas
' linked to it through the VerbaTipoProcesso table. Entering or navigating to a code runs Leitura,
' which loads the description and then calls Mostra_TipoProcesso to fill two lists: lstProcesso
' with the linked verbas and lstTipoProcesso with all the others. The user moves entries between
' the lists by double click, the Enter key or drag and drop. Grava then replaces the stored links
' with the contents of lstProcesso, and for types 5 and 8 it first adjusts ICEvento and ICLOTACAO.
' The flag locProcessando makes most handlers exit while a save is running, and the form title
' doubles as the mode flag that decides whether saving and deleting can be enabled.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic
Imports VBLibrary

Imports System.Drawing
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports GARMETIX.GP.AcessoDados

''' <summary>
''' Controller whose handlers are named after the WithEvents controls below. Most queries are built
''' in the shared global glbSQL, so each query string must be built right before its
''' supCreateRecordset call.
''' </summary>
Public Class clrTipoProcesso
	Inherits SUControlador
	
	'
	'SGPCLRTPP
	'*
	'* DESCRIÇÃO : CONTROLADOR DA FORM: FRMTIPOPROCESSO
	'*
	'
	
	'
	'* - VARIÁVEIS GLOBAIS
	'*************************************************************
	Private dadosSelecaoFuncionario As Seleciona
	
	
	''' <summary>
	''' Shared recordset reused by the navigation buttons, Leitura, the ordering options and
	''' Imprime_TipoProcesso. Each new supCreateRecordset call into it replaces its contents, and
	''' Form_Unload closes it if it was ever assigned.
	''' </summary>
	Private snpTipoProcesso As DAORecordset
	Private locTabItens() As String
	''' <summary>
	''' Drag flag: a left-button MouseDown on either list sets it to True (-1 as a Short), and
	''' click, MouseUp and drop reset it to 0. MouseMove starts a drag only while it is True.
	''' </summary>
	Private locBotao1 As Short
	Private locIndice As Short ' utilizado em cmdPrimeiroTipoProcesso e cmdUltimoTipoProcesso
	''' <summary>
	''' Re-entrancy guard: Grava sets it to True before its main database work and back to False
	''' when it finishes, is declined or hits its error handler. The navigation, list and button
	''' handlers exit early while it is set.
	''' </summary>
	Private locProcessando As Short
	
	Private locInclusao As Short 'INICIALIZA COM FALSO
	
	Private locLerFichaFinanceira As Short
	
	Private locArrayIncidenciaCalculo() As Object
	
	''' <summary>
	''' WithEvents references to the screen's controls; their events arrive in the handlers below
	''' that carry the same names.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskCdTipoProcesso As SUControls.ISUMask
	Public WithEvents lbldsTipoProcesso As SUControls.ISULabel
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents lstTipoProcesso As SUControls.ISUListBox
	Public WithEvents lstProcesso As SUControls.ISUListBox
	Public WithEvents cmdPrimeiroTipoProcesso As SUControls.ISUCommandButton
	Public WithEvents cmdProximoTipoProcesso As SUControls.ISUCommandButton
	Public WithEvents optNum As SUControls.ISUOptionButton
	Public WithEvents cmdTipoProcessoAnterior As SUControls.ISUCommandButton
	Public WithEvents cmdUltimoTipoProcesso As SUControls.ISUCommandButton
	Public WithEvents optAlf As SUControls.ISUOptionButton
	
	''' <summary>
	''' Restores the button bar after a cancel. Grava and Exclui are re-evaluated from the
	''' permission checks only when the form title is exactly "Verba", and Limpa is always enabled.
	''' The eSocial call runs last, so whatever it disables stays disabled.
	''' </summary>
	Private Sub cmdCancela_Click()
		On Error GoTo TrataErro
		
		If Form.Text = "Verba" Then
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		End If
		sbbButtonBar.Buttons("Limpa").Enabled = True
		
		eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
		
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the generic lookup dialog. The glb globals set here give its connection, title, table,
	''' columns, headers and return fields, and glbSQL lists only process types that already have at
	''' least one verba linked, once each because of DISTINCT.
	''' </summary>
	Public Sub mskCdTipoProcesso_ButtonClick()
		On Error GoTo TrataErro
		
		VB6Methods.DoEvents6()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Tipo de Processo"
		glbNomeTabela = "VerbaTipoProcesso"
		glbCampo = "VerbaTipoProcesso.cdTipoProcesso TipoProcesso.dsTipoProcesso"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdTipoProcesso dsTipoProcesso"
		
		glbSQL = "SELECT distinct VerbaTipoProcesso.cdTipoProcesso, TipoProcesso.dsTipoProcesso "
		glbSQL = glbSQL & " FROM VerbaTipoProcesso, TipoProcesso "
		glbSQL = glbSQL & " Where VerbaTipoProcesso.cdTipoProcesso = TipoProcesso.cdTipoProcesso"
		glbSQL = glbSQL & " Order By VerbaTipoProcesso.cdTipoProcesso"
		Call supConsultaTabela("", Nothing)
		
		' With no selection the code field is left as it was.
		If glbItemSelect <> "" Then
			mskCdTipoProcesso.Text = supRetiraRetorno()
			lbldsTipoProcesso.Caption = glbItemSelect
			' Focus goes back to the code field and a TAB is then sent, so focus leaves the field
			' again and mskCdTipoProcesso_Leave runs Leitura for the chosen code.
			supVoltaCampo(mskCdTipoProcesso)
			modRotinas.SendKeys("{TAB}", False)
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Deletes every verba link of the current process type, not the TipoProcesso row itself. The
	''' checks run in this order: the permission check, the payroll guard, user confirmation and
	''' menu authorisation.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		If locProcessando Then
			Exit Sub
		End If
		
		If Not supPermiteExclusao(Form, False, True) Then
			Exit Sub
		End If
		
		If eSocial_TemFichaFinanceira_FolhaPagamento() Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		On Error GoTo L1
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		If supConfirmaExclusao() Then
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			pnlAviso.Visible = True
			
			' The delete and the log entry share one transaction, which is committed only after
			' both have run; a failed delete jumps to L1 without committing.
			Call supBeginTrans()
			
			pnlAviso.Caption = "Aguarde... Excluindo Tipo Processo Verba."
			
			'TIPO PROCESSO VERBA
			glbSQL = "DELETE from VerbaTipoProcesso where CdTipoProcesso = " & Val(mskCdTipoProcesso.Text)
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then GoTo L1
			
			Call eSocial_LogParametrosCalculo_Grava("Manutenção do Tipo de Processo", "EXC VERBATIPOPROCESSO - CdTipoProcesso:" & mskCdTipoProcesso.Text)
			
			Call supCommitTrans()
			
			' On success the whole form is cleared, including the code.
			Call supLimpaForm(Form)
		Else
			Call supVoltaCampo(mskCdTipoProcesso)
		End If
		
		pnlAviso.Visible = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
' Error path: supVerificaErro classifies the error. A result of 1 retries the failing statement
' with Resume, 2 clears the form, and any other result just leaves the handler.
L1: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'MOUSE NORMAL
		pnlAviso.Visible = False 'DESABILITA O PAINEL DE AVISO
		Select Case supVerificaErro(Err)
			Case 1 'ERRO DE APLICACAO
				Resume 
			Case 2 '2-ERRO BD
				Call supLimpaForm(Form)
		End Select
	End Sub
	
	''' <summary>
	''' Saves the current set of links. For types 5 and 8 it first reconciles ICEvento and ICLOTACAO
	''' with the two lists. Then, inside a transaction, it deletes every VerbaTipoProcesso row for
	''' the code and inserts one row per entry of lstProcesso, logging each insert.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		' condição para controlar o erro em sbbButtonBar_Exclui
		' ficar em loop excluindo o mesmo documento
		If locProcessando Then
			Exit Sub
		End If
		
		If Not supPermiteGravacao(Form, False, True) Then
			Exit Sub
		End If
		On Error GoTo L2
		' A blank description, as left by Limpa_form or by Leitura for an unknown code, stops the
		' save.
		If Trim(lbldsTipoProcesso.Caption) = "" Then
			Call supSMsgBox("Informe a descrição do Tipo Processo.", vbExclamation)
			Call supVoltaCampo(lbldsTipoProcesso)
			Exit Sub
		End If
		
		If eSocial_TemFichaFinanceira_FolhaPagamento() Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		Dim iItem As Short
		Dim auxIN As String
		' auxOUT and auxOUTDS grow in step, and each keeps one trailing empty slot. After two
		' additions UBound is 2 and the data sits at indexes 0 and 1, which is why the insert loop
		' further down stops at UBound - 1.
		Dim auxOUT() As String
		Dim auxOUTDS() As String
		Dim snpEvento As DAORecordset
		
		' auxIN collects a comma-separated list of verba codes, for example "7, 12", which is
		' later placed inside SQL IN clauses.
		auxIN = ""
		ReDim auxOUT(0)
		ReDim auxOUTDS(0)
		
		
		' caso o tipo de processo seja diferente de 5 e 8 essa parte n deve ser processada
		' pois sera invalidado os eventos para o tipo de calculo diferente de 5 e 8
		If CShort(mskCdTipoProcesso.Text) = 5 Or CShort(mskCdTipoProcesso.Text) = 8 Then
			' Verbas left in the unlinked list are candidates for removal from ICEvento, but only
			' if ICEvento has them and they are not linked to the sibling type. When saving 5 the
			' subquery checks type 8, and when saving 8 it checks type 5.
			For iItem = 0 To lstTipoProcesso.ListCount - 1
				Dim auxCDEvento As String
				
				' Entries look like "  7 - Description": the text before the first "-" is trimmed
				' and converted, giving "7".
				auxCDEvento = CStr(CShort(Trim(VB6.Mid(lstTipoProcesso.List(iItem), 1, InStr(lstTipoProcesso.List(iItem), "-") - 1))))
				
				glbSQL = "SELECT * FROM ICEvento WHERE cdEvento = " & Val(auxCDEvento)
				glbSQL = glbSQL & " AND NOT EXISTS (SELECT cdVerba FROM VerbaTipoProcesso TP WHERE TP.cdVerba = cdEvento AND cdTipoProcesso = " & If(CShort(mskCdTipoProcesso.Text) = 5, 8, 5) & ")"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
					Exit Sub
				End If
				
				If Not glbSnapShot.EOF Then
					If auxIN <> "" Then
						auxIN = auxIN & ", "
					End If
					auxIN = auxIN & auxCDEvento
				End If
			Next 
			
			' Verbas in the linked list that ICEvento does not yet have are queued, with code and
			' description, to be created further down.
			For iItem = 0 To lstProcesso.ListCount - 1
				Dim auxCDEvento As String
				
				auxCDEvento = CStr(CShort(Trim(VB6.Mid(lstProcesso.List(iItem), 1, InStr(lstProcesso.List(iItem), "-") - 1))))
				
				glbSQL = "SELECT * FROM ICEvento WHERE cdEvento = " & Val(auxCDEvento)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
					Exit Sub
				End If
				
				If glbSnapShot.EOF Then
					ReDim Preserve auxOUT(VB6ArrayMethods.UBound6(auxOUT, 1) + 1)
					ReDim Preserve auxOUTDS(VB6ArrayMethods.UBound6(auxOUTDS, 1) + 1)
					
					auxOUT(VB6ArrayMethods.UBound6(auxOUT, 1) - 1) = auxCDEvento
					' The description is the trimmed text after the first "-".
					auxOUTDS(VB6ArrayMethods.UBound6(auxOUTDS, 1) - 1) = Trim(VB6.Mid(lstProcesso.List(iItem), InStr(lstProcesso.List(iItem), "-") + 1))
				End If
				
			Next 
		End If
		
		' From here on the guard is set; the branch where the user declines resets it before
		' leaving.
		locProcessando = True
		If auxIN <> "" Then
			glbSQL = "Select * from ICEVENTO"
			glbSQL = glbSQL & " where cdEvento in (" & auxIN & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpEvento) Then
				Exit Sub
			End If
			
			' The user is asked only when at least one queued code really exists in ICEvento.
			' Confirming removes those codes from ICEvento and their rows from ICLOTACAO;
			' declining aborts the whole save.
			If Not snpEvento.EOF Then
				If supFMsgBox("Esta ação irá desfazer o vínculo da verba com a Verba Contábil da Integração Contábil. Confirma? (Verbas: " & auxIN & ")", vbYesNo + vbQuestion, 0) = vbYes Then
					
					' These deletes, like the inserts below, run before supBeginTrans, so they are
					' not part of the transaction that covers the VerbaTipoProcesso rewrite.
					glbSQL = "DELETE FROM ICEVENTO WHERE cdEvento in (" & auxIN & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
						GoTo L2
					End If
					
					glbSQL = "DELETE FROM ICLOTACAO WHERE cdVerba in (" & auxIN & ")"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
						GoTo L2
					End If
				Else
					locProcessando = False
					Exit Sub
				End If
			End If
		End If
		
		' Each queued code is checked again. If it is still absent, it gets a new ICEvento row
		' with its description, with quotes doubled for SQL, and a matching ICLOTACAO row with
		' integration type 1. Both rows carry the year and month of glbDtRef and zeros in the
		' other fields.
		For iItem = 0 To VB6ArrayMethods.UBound6(auxOUT, 1) - 1
			glbSQL = "Select * from  ICEvento"
			glbSQL = glbSQL & " where cdEvento = " & Val(auxOUT(iItem))
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
				Exit Sub
			End If
			If glbSnapShot.EOF Then
				glbSQL = "INSERT INTO ICEvento ("
				glbSQL = glbSQL & "cdEvento, "
				glbSQL = glbSQL & "dsEvento, "
				glbSQL = glbSQL & "cdTipoDespesa, "
				glbSQL = glbSQL & "inNaturezaConta, "
				glbSQL = glbSQL & "inDeduzirRetificacaoD, "
				glbSQL = glbSQL & "inEventoTotalizacao,"
				glbSQL = glbSQL & "cdEventoRetencao,"
				glbSQL = glbSQL & "cdCategoriaEconomica,"
				glbSQL = glbSQL & "nrAnoExercicio,"
				glbSQL = glbSQL & "nrMesExercicio,"
				glbSQL = glbSQL & "cdReferencia"
				glbSQL = glbSQL & ") VALUES ("
				glbSQL = glbSQL & CStr(Val(auxOUT(iItem))) & ", "
				glbSQL = glbSQL & "'" & Replace(auxOUTDS(iItem), "'", "''") & "', "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "'0', "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0,"
				' Year and month are taken from glbDtRef as text and wrapped in # delimiters.
				glbSQL = glbSQL & "#" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0) & "#,"
				glbSQL = glbSQL & "#" & VB6Methods.Format6(glbDtRef, "mm", 0, 0) & "#,"
				glbSQL = glbSQL & "0"
				glbSQL = glbSQL & ")"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
					Exit Sub
				End If
				
				
				glbSQL = "INSERT INTO ICLOTACAO ( "
				glbSQL = glbSQL & "cdTipoIntegracao, "
				glbSQL = glbSQL & "cdNivelEstruturaLancamento, "
				glbSQL = glbSQL & "cdCodigoContabil, "
				glbSQL = glbSQL & "nrAnoExercicio, "
				glbSQL = glbSQL & "nrMesExercicio,"
				glbSQL = glbSQL & "cdReferencia,"
				glbSQL = glbSQL & "cdverba,"
				glbSQL = glbSQL & "cdLocalContabil,"
				glbSQL = glbSQL & "dtValidade,"
				glbSQL = glbSQL & "cdCodigoInformado,"
				glbSQL = glbSQL & "cdTPRegistro) VALUES ("
				glbSQL = glbSQL & "1,"
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "#" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0) & "#,"
				glbSQL = glbSQL & "#" & VB6Methods.Format6(glbDtRef, "mm", 0, 0) & "#,"
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & CStr(Val(auxOUT(iItem))) & ", "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0, "
				glbSQL = glbSQL & "0"
				glbSQL = glbSQL & ")"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
					Exit Sub
				End If
			End If
		Next 
		
		' Menu authorisation is checked only at this point, after any ICEvento and ICLOTACAO
		' changes above have already been made.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		Call supBeginTrans()
		pnlAviso.Caption = "Aguarde... Gravando Tipo de Processo"
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' The save is a full replace: all existing links for the code are deleted and lstProcesso
		' is written back. A verba moved to the unlinked list therefore disappears simply by not
		' being reinserted.
		glbSQL = "DELETE from VerbaTipoProcesso where CdTipoProcesso= " & Val(mskCdTipoProcesso.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
			GoTo L2
		End If
		
		For iItem = 0 To lstProcesso.ListCount - 1
			glbSQL = "INSERT INTO VerbaTipoProcesso ("
			glbSQL = glbSQL & "cdverba, "
			glbSQL = glbSQL & "cdTipoProcesso) "
			glbSQL = glbSQL & "VALUES ("
			' Same parsing as in the checks above: "  7 - Description" yields 7.
			glbSQL = glbSQL & CStr(CShort(Trim(VB6.Mid(lstProcesso.List(iItem), 1, InStr(lstProcesso.List(iItem), "-") - 1))))
			glbSQL = glbSQL & ", " & Val(mskCdTipoProcesso.Text)
			glbSQL = glbSQL & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_DIRECT, glbPlataforma) Then
				GoTo L2
			End If
			
			Call eSocial_LogParametrosCalculo_Grava("Manutenção do Tipo de Processo", "INC VERBATIPOPROCESSO - cdverba: " & Trim(VB6.Mid(lstProcesso.List(iItem), 1, InStr(lstProcesso.List(iItem), "-") - 1)) & " cdTipoProcesso : " & mskCdTipoProcesso.Text)
			
		Next 
		
		Call supCommitTrans()
		
		Call DeletaFiltroResultadoCod(0, 0, 31)
		Call DeletaFiltroResultadoCod(0, 0, 32)
		
		Call Resequencializar(CShort(10000))
		
		' The code is kept in iItem because supLimpaForm clears the field. It is written back so
		' the user stays on the saved type, while the lists stay empty until the type is read
		' again.
		iItem = CShort(mskCdTipoProcesso.Text)
		
		locProcessando = False
		Call supLimpaForm(Form)
		mskCdTipoProcesso.Text = CStr(iItem)
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		pnlAviso.Visible = False
		pnlAviso.Refresh()
		
		Exit Sub
' Mirrors the error path of sbbButtonBar_Exclui, but first clears locProcessando so later actions
' are not blocked. A result of 1 resumes at the failing statement and 2 clears the form.
L2: 
		pnlAviso.Visible = False
		pnlAviso.Refresh()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		pnlAviso.Visible = False
		
		locProcessando = False
		Select Case supVerificaErro(Err)
			Case 1 'ERRO DE APLICACAO
				Resume 
			Case 2 'ERRO DE BANCO DE DADOS
				Call supLimpaForm(Form)
		End Select
	End Sub
	
	''' <summary>
	''' The two queries check that the TipoCalculo and TipoProcesso tables can be opened; if either
	''' fails, nothing is printed. Grava and Exclui are then turned off and the report for the
	''' current code is produced.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		'ABRE A TABELA DE VERBAS PARA LEITURA
		glbSQL = "SELECT * FROM TipoCalculo"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		
		glbSQL = "SELECT * FROM TipoProcesso"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			snpWork.Close()
			Exit Sub
		End If
		
		snpWork.Close()
		
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		Call Imprime_TipoProcesso()
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Reloads the current type before printing, but only for a positive code, so 0 or an empty
	''' field skips the read.
	''' </summary>
	Private Sub cmdImprime_Enter()
		On Error GoTo TrataErro
		
		If Val(mskCdTipoProcesso.Text) > 0 Then
			Call Leitura()
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Clears both lists, the code and the description, re-enables the code field and puts focus
	''' back there. It is ignored while a save is running.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		Call Limpa_form()
		Call supVoltaCampo(mskCdTipoProcesso)
		pnlAviso.Visible = False
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Same button-bar restore as cmdCancela_Click, done after returning focus to the form.
	''' </summary>
	Private Sub cmdOK_Click()
		On Error GoTo TrataErro
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Call supVoltaCampo(Form)
		
		If Form.Text = "Verba" Then
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		End If
		sbbButtonBar.Buttons("Limpa").Enabled = True
		
		eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' TOP 1 with ascending order fetches the lowest code, and an empty table shows a message
	''' instead. After loading, the code field is disabled, so the key cannot be edited until
	''' Limpa_form re-enables it.
	''' </summary>
	Public Sub cmdPrimeiroTipoProcesso_Click()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' Normalises the typed text through a number before the query replaces it, so "007" is
		' written back as "7" and an empty field as "0".
		locIndice = CShort(Val(mskCdTipoProcesso.Text))
		mskCdTipoProcesso.Text = CStr(locIndice) 'IndiceInicialVerba
		glbSQL = "Select top 1 * from TipoProcesso Order By cdTipoProcesso"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If snpTipoProcesso.EOF Then
			Call supSMsgBox("Tabela Vazia", vbExclamation)
			Call supVoltaCampo(mskCdTipoProcesso)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		snpTipoProcesso.MoveFirst()
		mskCdTipoProcesso.Text = snpTipoProcesso("cdTipoProcesso").Value
		lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		snpTipoProcesso.Close()
		Call Leitura()
		sbbButtonBar.Buttons("Limpa").Enabled = True
		mskCdTipoProcesso.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub cmdPrimeiroTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	End Sub
	
	''' <summary>
	''' The first row among codes greater than the current one, in ascending order, is the next
	''' type; at the end of the table nothing changes. With an empty field Val gives 0, so this
	''' lands on the lowest code above 0.
	''' </summary>
	Public Sub cmdProximoTipoProcesso_Click()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		glbSQL = "SELECT * "
		glbSQL = glbSQL & " FROM TipoProcesso "
		glbSQL = glbSQL & " where cdTipoProcesso > " & Val(mskCdTipoProcesso.Text)
		glbSQL = glbSQL & " Order By cdTipoProcesso"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If snpTipoProcesso.EOF Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		mskCdTipoProcesso.Text = snpTipoProcesso("cdTipoProcesso").Value
		lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		snpTipoProcesso.Close()
		Call Leitura()
		sbbButtonBar.Buttons("Limpa").Enabled = True
		mskCdTipoProcesso.Enabled = False
		' Focus moves to the ordering option because the code field has just been disabled.
		supVoltaCampo(optNum)
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub cmdProximoTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	End Sub
	
	''' <summary>
	''' Descending order over codes below the current one makes the first row the previous type. For
	''' example, with codes 3, 5 and 8 and 5 shown, the query returns 3 first; at the start of the
	''' table nothing changes.
	''' </summary>
	Public Sub cmdTipoProcessoAnterior_Click()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		locIndice = CShort(Val(mskCdTipoProcesso.FormattedText)) 'IndiceInicial
		glbSQL = "SELECT * "
		glbSQL = glbSQL & " FROM TipoProcesso "
		glbSQL = glbSQL & " where cdTipoProcesso < " & Val(mskCdTipoProcesso.Text)
		glbSQL = glbSQL & " Order By cdTipoProcesso desc"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If snpTipoProcesso.EOF Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		mskCdTipoProcesso.Text = snpTipoProcesso("cdTipoProcesso").Value
		lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		snpTipoProcesso.Close()
		Call Leitura()
		sbbButtonBar.Buttons("Limpa").Enabled = True
		mskCdTipoProcesso.Enabled = False
		supVoltaCampo(optNum)
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub cmdTipoProcessoAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	End Sub
	
	''' <summary>
	''' TOP 1 with descending order fetches the highest code, and MoveLast on that single row stays
	''' on it.
	''' </summary>
	Public Sub cmdUltimoTipoProcesso_Click()
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		locIndice = CShort(Val(mskCdTipoProcesso.Text))
		mskCdTipoProcesso.Text = CStr(locIndice) 'Vai para o último
		glbSQL = "Select top 1 * from TipoProcesso Order By cdTipoProcesso desc"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If snpTipoProcesso.EOF Then
			Call supSMsgBox("Tabela Vazia", vbExclamation)
			Call supVoltaCampo(mskCdTipoProcesso)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		snpTipoProcesso.MoveLast(0)
		mskCdTipoProcesso.Text = snpTipoProcesso("cdTipoProcesso").Value
		lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		snpTipoProcesso.Close()
		Call Leitura()
		sbbButtonBar.Buttons("Limpa").Enabled = True
		mskCdTipoProcesso.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub cmdUltimoTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
	End Sub
	
	''' <summary>
	''' Sets the screen's mode through its title. An error from the first call, or a non-empty
	''' answer from Verifica_Seguranca_Calculo, gives the "(Consulta)" title and a disabled
	''' description. Leitura later enables Grava and Exclui only when the title is exactly
	''' "Manutenção do Tipo de Processo".
	''' </summary>
	Public Sub Form_Load()
		
		ajustaPropriedadesPadrao(Form)
		
		
		locLerFichaFinanceira = True
		
		' On Error Resume Next stays active for the rest of the routine, so later failures are
		' skipped rather than reported.
		On Error Resume Next
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If Err.Number = 0 Then
			
			If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
				Form.Text = "Manutenção do Tipo de Processo (Consulta)"
				lbldsTipoProcesso.Enabled = False
			Else
				Form.Text = "Manutenção do Tipo de Processo"
			End If
		Else
			Form.Text = "Manutenção do Tipo de Processo (Consulta)"
			lbldsTipoProcesso.Enabled = False
		End If
		
		If supAmbienteDesktop() Then
			' Centres the notice panel on the desktop; for example, a form height of 6000 and a
			' panel height of 1000 give Top 2500.
			pnlAviso.Top = (CObj(Form).Height - pnlAviso.Height) / 2
			pnlAviso.Left = (CObj(Form).Width - pnlAviso.Width) / 2
		End If
		pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
		pnlAviso.ForeColor = Color.Blue
		
		' The screen starts with empty lists and the code set to "0".
		Call Limpa_form()
		mskCdTipoProcesso.Text = "0"
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
	End Sub
	
	''' <summary>
	''' Closes the shared recordset only if some query has assigned it.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		On Error GoTo TrataErro
		If Not snpTipoProcesso Is Nothing Then
			snpTipoProcesso.Close()
		End If
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Prints the verbas linked to the current code, ordered by code or by description according to
	''' optNum. The header passes the company name, the type description and the reference month as
	''' mm/yyyy, each wrapped in &lt;@ and @&gt;.
	''' </summary>
	Private Sub Imprime_TipoProcesso()
		On Error GoTo TrataErro
		Dim snpWork As DAORecordset
		Dim strSQL As String
		strSQL = ""
		strSQL = "Select VerbaTipoProcesso.cdVerba, Verba.dsVerba from VerbaTipoProcesso, Verba "
		strSQL = strSQL & "where CdTipoProcesso = " & Val(mskCdTipoProcesso.Text)
		strSQL = strSQL & " And VerbaTipoProcesso.cdVerba = Verba.CdVerba"
		If optNum.Value Then
			strSQL = strSQL & " Order By VerbaTipoProcesso.cdVerba"
		Else
			strSQL = strSQL & " Order By Verba.dsVerba"
		End If
		'LEITURA DE VERBAS POR TIPO
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		
		' With no links the user is told, and the report is never started.
		If snpWork.EOF Then
			Call supSMsgBox("Nenhum registro selecionado na Tabela Tipo Processo X Verba", vbExclamation)
			GoTo Fim
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If supInicializaRelatorio(91, "<@" & glbNomeEmpresa & "@><@" & lbldsTipoProcesso.Caption & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
			GoTo Fim
		End If
		
		' Each row puts the code in column 1, a blank in column 2 and the description in column 3.
		' The report is finalised right after the last row, detected when MoveNext reaches EOF.
		Do While Not snpWork.EOF
			
			glbColunas(1).dsTexto = CStr(snpWork("cdverba").Value)
			glbColunas(2).dsTexto = " "
			glbColunas(3).dsTexto = CStr(snpWork("dsVerba").Value)
			Call supMontaImprimeLinhaDetalhe()
			
			snpWork.MoveNext()
			
			If snpWork.EOF Then
				Call supFinalizaRelatorio(Nothing)
			End If
		Loop 

' Shared exit for the empty, failed-start and finished cases: closes the working recordset and
' restores the mouse pointer.
Fim: 
		snpWork.Close()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Loads the TipoProcesso row for the typed code. If it is found, its description is shown,
	''' Grava and Exclui are enabled only in full maintenance mode, locInclusao is cleared and both
	''' lists are refilled. If not, the description is blanked, a message is shown, focus returns to
	''' the code and the lists are left untouched.
	''' </summary>
	Private Sub Leitura()
		glbSQL = "Select * from TipoProcesso where CdTipoProcesso= " & Val(mskCdTipoProcesso.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If Not snpTipoProcesso.EOF Then
			lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
			If Form.Text = "Manutenção do Tipo de Processo" Then
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			End If
			locInclusao = False 'INICIALIZA COM FALSO
			If Form.Text = "Manutenção do Tipo de Processo" Then
				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			End If
		Else
			lbldsTipoProcesso.Caption = ""
			Call supSMsgBox("Tipo Processo não cadastrado!", vbExclamation)
			Call supVoltaCampo(mskCdTipoProcesso)
			Exit Sub
		End If
		Call Mostra_TipoProcesso()
		
		' Runs last so any button it disables stays disabled after the enabling above.
		eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
	End Sub
	
	''' <summary>
	''' Resets the screen to its empty state: both lists cleared, code and description blank, Grava
	''' and Exclui off. The code field becomes editable again, which undoes the lock set by the
	''' navigation buttons.
	''' </summary>
	Private Sub Limpa_form()
		On Error GoTo TrataErro
		lstTipoProcesso.Clear()
		lstProcesso.Clear()
		If Form.Text = "Manutenção Tipo de Processo" Then
			lstTipoProcesso.Enabled = True
			lstProcesso.Enabled = True
		End If
		mskCdTipoProcesso.Clear()
		lbldsTipoProcesso.Caption = ""
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		mskCdTipoProcesso.Enabled = True
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' A click clears the drag flag and, on the desktop, ends any drag in progress, so a plain
	''' click does not leave a drag running.
	''' </summary>
	Public Sub lstProcesso_Click()
		On Error GoTo TrataErro
		
		If mskCdTipoProcesso.Text <> "" Then
			locBotao1 = 0
			If supAmbienteDesktop() Then
				Call CObj(lstProcesso).Drag(2)
			End If
		End If
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Moves the current entry from the linked list to the unlinked one. Its index is read first
	''' because RemoveItem needs it after the text has been copied.
	''' </summary>
	Public Sub lstProcesso_DblClick()
		Dim posicao As Short
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		posicao = CShort(lstProcesso.ListIndex)
		lstTipoProcesso.AddItem(lstProcesso.Text, -1)
		lstProcesso.RemoveItem(posicao)
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Dropping onto the linked list moves the selected entries of the unlinked list into it, then
	''' ends the drag and disarms the flag.
	''' </summary>
	Public Sub lstProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single)
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		Call Move_TipoProcesso_Processo()
		
		If supAmbienteDesktop() Then
			Call CObj(lstProcesso).Drag(2)
		End If
		locBotao1 = 0
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Enter (key code 13) moves the selected linked entries to the unlinked list.
	''' </summary>
	Public Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		If KeyCode = 13 Then
			Call Move_Processo_TipoProcesso()
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		' Button 1 is the left mouse button; only it arms a drag.
		If Button = 1 Then
			locBotao1 = True
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		' A drag starts only when the flag is armed and a code is present, and only in the desktop
		' environment.
		If locBotao1 = True And mskCdTipoProcesso.Text <> "" Then
			If supAmbienteDesktop() Then
				Call CObj(lstProcesso).Drag(VBRUN.DragConstants.vbBeginDrag)
			End If
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Releasing the button disarms the flag and ends the drag with action 2.
	''' </summary>
	Public Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		locBotao1 = 0
		
		If supAmbienteDesktop() Then
			Call CObj(lstProcesso).Drag(2)
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstTipoProcesso_Click()
		On Error GoTo TrataErro
		
		If mskCdTipoProcesso.Text <> "" Then
			locBotao1 = 0
			If supAmbienteDesktop() Then
				Call CObj(lstProcesso).Drag(2)
			End If
		End If
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Mirror of lstProcesso_DblClick: moves the current entry into the linked list.
	''' </summary>
	Public Sub lstTipoProcesso_DblClick()
		Dim posicao As Short
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		posicao = CShort(lstTipoProcesso.ListIndex)
		lstProcesso.AddItem(lstTipoProcesso.Text, -1)
		lstTipoProcesso.RemoveItem(posicao)
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Dropping onto the unlinked list moves the selected linked entries into it.
	''' </summary>
	Public Sub lstTipoProcesso_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		
		Call Move_Processo_TipoProcesso()
		
		If supAmbienteDesktop() Then
			Call CObj(lstProcesso).Drag(2)
		End If
		locBotao1 = 0
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Enter moves the selected unlinked entries to the linked list.
	''' </summary>
	Public Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
		On Error GoTo TrataErro
		
		If locProcessando Then
			Exit Sub
		End If
		If KeyCode = 13 Then
			Call Move_TipoProcesso_Processo()
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		If Button = 1 Then
			locBotao1 = True
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		If locBotao1 = True And mskCdTipoProcesso.Text <> "" Then
			If supAmbienteDesktop() Then
				Call CObj(lstTipoProcesso).Drag(VBRUN.DragConstants.vbBeginDrag)
			End If
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
		
		On Error GoTo TrataErro
		
		locBotao1 = 0
		
		If supAmbienteDesktop() Then
			Call CObj(lstTipoProcesso).Drag(2)
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Fills the two lists from the database. lstProcesso gets the verbas linked to the code
	''' through VerbaTipoProcesso, and lstTipoProcesso gets every Verba not linked to it, so each
	''' verba appears in one list or the other. Both queries sort by code when optNum is set and by
	''' description otherwise.
	''' </summary>
	Private Sub Mostra_TipoProcesso()
		On Error GoTo TrataErro
		
		Dim snpWork As DAORecordset
		
		'LEITURA DE VERBAS POR TIPO
		glbSQL = "Select VerbaTipoProcesso.cdVerba, Verba.dsVerba from VerbaTipoProcesso, Verba "
		glbSQL = glbSQL & "where CdTipoProcesso = " & Val(mskCdTipoProcesso.Text)
		glbSQL = glbSQL & " And VerbaTipoProcesso.cdVerba = Verba.CdVerba"
		If optNum.Value Then
			glbSQL = glbSQL & " Order By VerbaTipoProcesso.cdVerba"
		Else
			glbSQL = glbSQL & " Order By Verba.dsVerba"
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		
		' The lists are cleared only after the first query succeeds, so a failed query leaves the
		' previous contents in place.
		lstTipoProcesso.Clear()
		lstProcesso.Clear()
		
		Do While Not snpWork.EOF
			' Format6 with "@@@" right-aligns the code in three characters, so 7 shows as "  7".
			' Grava relies on the text before the first "-" being the code.
			lstProcesso.AddItem(VB6Methods.Format6(snpWork("cdverba").Value, "@@@", 0, 0) & " - " & snpWork("dsVerba").Value, -1)
			snpWork.MoveNext()
		Loop 
		
		'VERBAS QUE NÃO EXISTEM um Tipo Processo
		glbSQL = "SELECT cdVerba, dsVerba FROM Verba"
		glbSQL = glbSQL & " Where "
		glbSQL = glbSQL & " cdVerba not in"
		glbSQL = glbSQL & " (SELECT cdVerba from VerbaTipoProcesso Where CdTipoProcesso = " & Val(mskCdTipoProcesso.Text) & ")"
		If optNum.Value Then
			glbSQL = glbSQL & " Order By cdVerba"
		Else
			glbSQL = glbSQL & " Order By dsVerba"
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		
		Do While Not snpWork.EOF
			lstTipoProcesso.AddItem(VB6Methods.Format6(snpWork("cdverba").Value, "@@@", 0, 0) & " - " & snpWork("dsVerba").Value, -1)
			snpWork.MoveNext()
		Loop 
		snpWork.Close()
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Moves every selected linked entry to the unlinked list in two passes. First the selected
	''' texts are appended to lstTipoProcesso; then, for each entry of lstTipoProcesso, the first
	''' entry with the same text is removed from lstProcesso. Because Mostra_TipoProcesso puts each
	''' verba in only one list, only the copied entries find a match.
	''' </summary>
	Private Sub Move_Processo_TipoProcesso()
		
		Dim iItem1 As Short 'LISTA TIPO PROCESSO
		Dim iItem2 As Short 'LISTA PROCESSO
		
		'VEM PARA LISTA TIPO PROCESSO
		For iItem1 = 0 To lstProcesso.ListCount - 1
			If lstProcesso.Selected(iItem1) Then
				lstTipoProcesso.AddItem(lstProcesso.List(iItem1), -1)
			End If
		Next 
		
		For iItem2 = 0 To lstTipoProcesso.ListCount - 1
			For iItem1 = 0 To lstProcesso.ListCount - 1
				If lstTipoProcesso.List(iItem2) = lstProcesso.List(iItem1) Then
					' Exit For stops the scan right after a removal, since RemoveItem shifts the
					' later indexes down and the loop bound was fixed when the loop started.
					lstProcesso.RemoveItem(iItem1)
					Exit For
				End If
			Next iItem1
		Next iItem2
		
	End Sub
	
	''' <summary>
	''' Same two-pass move in the other direction: selected unlinked entries are appended to the
	''' linked list and then removed from the unlinked one by text match.
	''' </summary>
	Private Sub Move_TipoProcesso_Processo()
		
		Dim iItem1 As Short 'LISTA TIPO PROCESSO
		Dim iItem2 As Short 'LISTA PROCESSO
		
		For iItem1 = 0 To lstTipoProcesso.ListCount - 1
			If lstTipoProcesso.Selected(iItem1) Then
				lstProcesso.AddItem(lstTipoProcesso.List(iItem1), -1)
			End If
		Next 
		
		For iItem2 = 0 To lstProcesso.ListCount - 1
			For iItem1 = 0 To lstTipoProcesso.ListCount - 1
				If lstProcesso.List(iItem2) = lstTipoProcesso.List(iItem1) Then
					lstTipoProcesso.RemoveItem(iItem1)
					Exit For
				End If
			Next iItem1
		Next iItem2
		
	End Sub
	
	Public Sub mskCdTipoProcesso_Enter()
		On Error GoTo TrataErro
		
		' The notice panel is hidden whenever the code field gets focus.
		pnlAviso.Visible = False
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub mskCdTipoProcesso_Leave()
		On Error GoTo TrataErro
		
		' When focus moves to any of the four navigation buttons, validation and reading are
		' skipped, so the button's Click loads a record without a "not registered" message for a
		' half-typed code.
		If Form.ActiveControl6 Is cmdProximoTipoProcesso Then
			Exit Sub
		End If
		
		If Form.ActiveControl6 Is cmdTipoProcessoAnterior Then
			Exit Sub
		End If
		
		If Form.ActiveControl6 Is cmdPrimeiroTipoProcesso Then
			Exit Sub
		End If
		
		If Form.ActiveControl6 Is cmdUltimoTipoProcesso Then
			Exit Sub
		End If
		
		' supValidaCampo can stop the read here. An empty field is then refused, because Leitura
		' needs a code.
		If Not supValidaCampo(mskCdTipoProcesso) Then
			Exit Sub
		End If
		
		If mskCdTipoProcesso.Text = "" Then
			Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
			Call supVoltaCampo(mskCdTipoProcesso)
			Exit Sub
		End If
		
		Call Leitura()
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Switching the ordering refreshes the description when the type has links, then calls
	''' Leitura, which refills both lists in the order chosen by optNum. optNum_Click does the same
	''' thing.
	''' </summary>
	Public Sub optAlf_Click()
		On Error GoTo TrataErro
		
		'TIPO DO PROCESSO
		glbSQL = "SELECT distinct VerbaTipoProcesso.cdTipoProcesso, TipoProcesso.dsTipoProcesso "
		glbSQL = glbSQL & " FROM VerbaTipoProcesso, TipoProcesso "
		glbSQL = glbSQL & " Where VerbaTipoProcesso.cdTipoProcesso = TipoProcesso.cdTipoProcesso"
		glbSQL = glbSQL & " And VerbaTipoProcesso.cdTipoProcesso = " & Val(mskCdTipoProcesso.Text)
		glbSQL = glbSQL & " Order By VerbaTipoProcesso.cdTipoProcesso"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If Not snpTipoProcesso.EOF Then
			lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		End If
		Call Leitura()
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub optNum_Click()
		On Error GoTo TrataErro
		
		'TIPO DO PROCESSO
		glbSQL = "SELECT distinct VerbaTipoProcesso.cdTipoProcesso, TipoProcesso.dsTipoProcesso "
		glbSQL = glbSQL & " FROM VerbaTipoProcesso, TipoProcesso "
		glbSQL = glbSQL & " Where VerbaTipoProcesso.cdTipoProcesso = TipoProcesso.cdTipoProcesso"
		glbSQL = glbSQL & " And VerbaTipoProcesso.cdTipoProcesso = " & Val(mskCdTipoProcesso.Text)
		glbSQL = glbSQL & " Order By VerbaTipoProcesso.cdTipoProcesso"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpTipoProcesso) Then
			Exit Sub
		End If
		
		If Not snpTipoProcesso.EOF Then
			lbldsTipoProcesso.Caption = snpTipoProcesso("dsTipoProcesso").Value
		End If
		Call Leitura()
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Returns the description of the given process type, or an empty string when the query fails
	''' or finds no row. It reads through glbDatabase rather than the company database used by the
	''' other queries.
	''' </summary>
	Private Function Pesquisa_TipoProcesso(ByVal PTipoProcesso As Object) As String
		
		Dim snpWork As DAORecordset
		
		Pesquisa_TipoProcesso = ""
		
		'ABRE A TABELA TIPO PROCESSO
		glbSQL = "SELECT dsTipoProcesso FROM TipoProcesso where cdTipoProcesso = " & PTipoProcesso
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, snpWork) Then
			Exit Function
		End If
		
		If Not snpWork.EOF Then
			Pesquisa_TipoProcesso = snpWork("dsTipoProcesso").Value
		End If
		snpWork.Close()
	End Function
	
	''' <summary>
	''' Passes the form to the base controller and creates the selection data that Form_Load hands
	''' to the security check.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
		dadosSelecaoFuncionario = New Seleciona()
	End Sub
	
	
End Class
