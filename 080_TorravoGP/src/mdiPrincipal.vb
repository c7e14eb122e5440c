' Main MDI window of the application. On load it fills the whole screen, fills in the caption,
' company name and reference date, and shows that date in the status bar. Menu and button handlers
' open forms, helper classes or external programs, most of them after permission reads and
' logging. A timer exits the program once the expiry date has passed and, on some platforms, runs
' a query at intervals. Unloading closes the database connections that match glbPlataforma. Much
' of the state these handlers share lives in glb globals, such as the admitted/dismissed flag that
' the status bar and a button both change.
Imports SULibrary
Imports VBLibrary

Partial Friend Class mdiPrincipal
	Inherits SUControls.SUMdiForm
	
	''' <summary>
	''' Ends the form through the same call as cmdSaida_Click and mnusaida_E15_Click. It is reached
	''' from the button bar's "return to main module" event.
	''' </summary>
	Private Sub Saida()
		VB6Methods.Unload6(Me)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Whatever supMDIFormQueryUnload returns is passed back in Cancel, so that helper decides
	''' whether closing goes ahead. Under VB6 QueryUnload rules, a nonzero value keeps the form
	''' open. Errors go to supTrataErro, and Cancel keeps the value it had on entry.
	''' </summary>
	Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		
		On Error GoTo suErro
		Cancel = supMDIFormQueryUnload()
		Exit Sub
		
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Like the other handlers that only open a form, this one reads permissions and logs the menu
	''' item, then shows the form. It does not call supVerificaAutorizacao first.
	''' </summary>
	Private Sub MenuAR_E15_Click() Handles MenuAR_E15.Click
		
		supLePermissoesFuncao(MenuAR_E15)
		
		supLog(MenuAR_E15, "")
		
		frmAtualizaRotinas.Show(0, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub menuEspID_E15_Click() Handles menuEspID_E15.Click
		supLePermissoesFuncao(menuEspID_E15)
		
		supLog(menuEspID_E15, "")
		
		frmGPImportaINSSIRRFCP.Show(0, Nothing)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Unlike the plain form-opening handlers, this one checks supVerificaAutorizacao before
	''' anything else. A False result returns before permissions are read or the click is logged.
	''' </summary>
	Private Sub mnuEventos_E15_Click() Handles mnuEventos_E15.Click
		
		Dim Eventos As New clsEventos
		On Error GoTo suErro
		
		If Not supVerificaAutorizacao(mnuEventos_E15, "") Then Exit Sub
		
		supLePermissoesFuncao(mnuEventos_E15)
		
		supLog(mnuEventos_E15, "")
		
		' When MostraJanela returns False the handler returns at once. The clsEventos reference is
		' only cleared on the True path.
		If Not Eventos.MostraJanela Then Exit Sub
		Eventos = Nothing
		
		Exit Sub
suErro: 
		' Errors anywhere after the authorization check end up here. The translated error text is
		' shown in a message box.
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
	End Sub
	
	''' <summary>
	''' The authorization check and permission read run twice in a row with the same arguments. The
	''' About window only opens if both checks pass.
	''' </summary>
	Private Sub mnusobresobre_E15_Click() Handles mnusobresobre_E15.Click
		
		If Not supVerificaAutorizacao(mnusobresobre_E15, "") Then Exit Sub
		
		supLePermissoesFuncao(mnusobresobre_E15)
		
		If Not supVerificaAutorizacao(mnusobresobre_E15, "") Then Exit Sub
		
		supLePermissoesFuncao(mnusobresobre_E15)
		
		Dim Sobre As New clsSobre
		On Error GoTo suErro
		
		supLog(mnusobresobre_E15, "")
		
		Sobre.MostraJanelaSobre()
		Sobre = Nothing
		Exit Sub
suErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Authorization is checked and the click is logged. No supLePermissoesFuncao call is made
	''' before the report preview opens.
	''' </summary>
	Private Sub mnuSupVisualiza_E15_Click() Handles mnuSupVisualiza_E15.Click
		
		Dim Impressao As New clsImpressao
		On Error GoTo suErro
		
		If Not supVerificaAutorizacao(mnuSupVisualiza_E15, "") Then Exit Sub
		
		supLog(mnuSupVisualiza_E15, "")
		
		Impressao.ApresentaVisualizacaoRelatorio()
		Impressao = Nothing
		Exit Sub
suErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		Exit Sub
	End Sub
	
	''' <summary>
	''' The event text must match this literal string exactly, accents included. Any other text
	''' falls through the Select and does nothing.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		On Error GoTo suErro
		
		Select Case parEvento
			Case "Retornar ao Módulo Principal"
				Saida()
		End Select
		Exit Sub
suErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		Exit Sub
	End Sub
	
	
	Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
		
	End Sub
	
	''' <summary>
	''' Flips glbHabiltaConsultaDemAtivos between True and False. Unlike stbMDI_PanelClick, it
	''' leaves the Admitidos/Demitidos status panels as they are.
	''' </summary>
	Private Sub cmdAtivosDemitidos_Click()
		On Error GoTo suErro
		If Not glbHabiltaConsultaDemAtivos Then
			glbHabiltaConsultaDemAtivos = True
		Else
			glbHabiltaConsultaDemAtivos = False
		End If
		Exit Sub
		
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub cmdCalculadora_Click()
		Dim aret
		
		On Error GoTo suErro
		
		' FindWindow searches by window title only, because the class name is null. A positive
		' handle means a calculator window is already open, so it is brought forward rather than
		' starting a second copy.
		aret = FindWindow(vbNullString, "Calculadora")
		If aret > 0 Then
			VB6Methods.AppActivate6("Calculadora", False)
			Exit Sub
		Else
			
			' Dir returns an empty string when the file is missing. The Windows directory is tried
			' first, then the system directory. The warning appears only if Calc.exe is in neither
			' place.
			If Dir(glbDiretorioWindows & "\Calc.exe") <> "" Then
				Shell(glbDiretorioWindows & "\Calc.exe", vbNormalFocus)
			Else
				If Dir(glbDiretorioSystem & "\Calc.exe") <> "" Then
					Shell(glbDiretorioSystem & "\Calc.exe", vbNormalFocus)
				Else
					supSMsgBox("Não foi encontrado o utilitário Calc.exe", vbExclamation)
					Exit Sub
				End If
			End If
		End If
		Exit Sub
		
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub cmdCalendario_Click()
		Dim aret
		
		On Error GoTo suErro
		
		aret = FindWindow(vbNullString, "Calendário")
		' Any nonzero handle counts as found here, whereas the calculator check requires a value
		' greater than zero.
		If aret Then
			VB6Methods.AppActivate6("Calendário", False)
			Exit Sub
		Else
			
			'Verifica se está executando dentro do Visual Studio
			If InStr(Command(), "#DESENVOLVIMENTO#") > 0 Then
				aret = supExecutaShell("c:\gpvb\Calendar.exe", vbNormalFocus)
			Else
				' A command line containing "Teste" uses the same fixed path as the development
				' marker. Any other command line runs Calendar.exe from the application's own
				' directory.
				If InStr(Command(), "Teste") > 0 Then
					aret = supExecutaShell("c:\gpvb\Calendar.exe", vbNormalFocus)
				Else
					aret = supExecutaShell(My.Application.Info.DirectoryPath & "\Calendar.exe", vbNormalFocus)
				End If
			End If
		End If
		Exit Sub
		
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
	End Sub
	
	Private Sub cmdSaida_Click()
		On Error GoTo suErro
		
		VB6Methods.Unload6(Me)
		Exit Sub
		
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub cmdSobre_Click()
		Exit Sub
	End Sub
	
	''' <summary>
	''' Builds DAO table definitions one after another and appends each to dbRobot.TableDefs, then
	''' closes the database. Each table is filled the same way: set its name, append its fields,
	''' append its indexes, then append the table itself. Every table must carry all of its fields
	''' and indexes before its TableDefs.Append, because the next step replaces TbRobot with a new
	''' definition.
	''' </summary>
	Private Sub criabanco()
		
		Dim dbRobot As DAODatabase
		Dim TbRobot As DAOTableDef
		Dim flRobot As DAOField
		Dim ixRobot As DAOIndex
		
		TbRobot = New DAOTableDef
		' A fresh DAOField or DAOIndex is created before each Append, so every collection entry
		' gets its own object and later property changes do not touch fields already added.
		flRobot = New DAOField
		ixRobot = New DAOIndex
		
		TbRobot.Name = "Assunto"
		flRobot.Name = "CdAssunto"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsAssunto"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		ixRobot.Name = "ChAssunto"
		' An index's Fields string names columns of its own table. A name that does not match a
		' field appended above would make that index invalid.
		ixRobot.Fields = "CdAssunto"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Subassunto"
		flRobot = New DAOField
		flRobot.Name = "CdAssunto"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdSubassunto"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsSubassunto"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChSubassunto"
		' The semicolon makes a two-column key, so Subassunto rows are keyed by CdAssunto and
		' CdSubassunto together.
		ixRobot.Fields = "CdAssunto;CdSubassunto"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Situacao"
		flRobot = New DAOField
		flRobot.Name = "CdSituacao"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsSituacao"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "InEncerramento"
		flRobot.Type = 10
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChSituacao"
		ixRobot.Fields = "CdSituacao"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		' This table gets three fields and no index before it is appended.
		TbRobot = New DAOTableDef
		TbRobot.Name = "Nivel Mascara"
		flRobot = New DAOField
		flRobot.Name = "TpMascara"
		flRobot.Type = 10
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrNivel"
		flRobot.Type = 3
		flRobot.Size = 4
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "QtBytes"
		flRobot.Type = 3
		flRobot.Size = 4
		TbRobot.Fields.Append(flRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Parametro"
		flRobot = New DAOField
		flRobot.Name = "CdSituacao"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "InPrincBairro"
		flRobot.Type = 3
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "InPrincAssunto"
		flRobot.Type = 3
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "InPrincSecret"
		flRobot.Type = 3
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsComandoBackup"
		flRobot.Type = 10
		flRobot.Size = 40
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsComandoRestore"
		flRobot.Type = 10
		flRobot.Size = 40
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		' Parametro reuses the index name ChSituacao from the Situacao table. Index names only
		' need to be unique within their own table.
		ixRobot.Name = "ChSituacao"
		ixRobot.Fields = "CdSituacao"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Tramite"
		flRobot = New DAOField
		flRobot.Name = "NrAtendimento"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DtEntrada"
		flRobot.Type = 8
		flRobot.Size = 10
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DtTermino"
		flRobot.Type = 8
		flRobot.Size = 10
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrTramite"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdOrgaoReduzido"
		flRobot.Type = 3
		flRobot.Size = 4
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdResponsavel"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdSituacao"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsParecer"
		flRobot.Type = 12
		flRobot.Size = 300
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "SqTramite"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		' Tramite gets two separate single-column indexes, one on NrTramite and one on
		' NrAtendimento, rather than a single composite key.
		ixRobot.Name = "ChTramite"
		ixRobot.Fields = "NrTramite"
		TbRobot.Indexes.Append(ixRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChAtendimento"
		ixRobot.Fields = "NrAtendimento"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Atendimento"
		flRobot = New DAOField
		flRobot.Name = "NrAtendimento"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdSituacao"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdAssunto"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdLogradouro"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DtAtendimento"
		flRobot.Type = 8
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsComplemento"
		flRobot.Type = 10
		flRobot.Size = 50
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdSubAssunto"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsAtendimento"
		flRobot.Type = 12
		flRobot.Size = 300
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdReclamante"
		flRobot.Type = 4
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "HrAtendimento"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrSegmento"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "IdSigilo"
		flRobot.Type = 10
		flRobot.Size = 1
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChAtendimento"
		ixRobot.Fields = "NrAtendimento"
		TbRobot.Indexes.Append(ixRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChReclamente"
		ixRobot.Fields = "CdReclamante"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Responsavel"
		flRobot = New DAOField
		flRobot.Name = "CdResponsavel"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmResponsavel"
		flRobot.Type = 10
		flRobot.Size = 36
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdOrgaoReduzido"
		flRobot.Type = 4
		flRobot.Size = 5
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChResponsavel"
		ixRobot.Fields = "CdResponsavel"
		' These Type and Size assignments apply to the CdOrgaoReduzido field object that was
		' already appended above, not to the index.
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Reclamante"
		flRobot = New DAOField
		flRobot.Name = "CdReclamante"
		flRobot.Type = 4
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmReclamante"
		flRobot.Type = 10
		flRobot.Size = 36
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdLogradouro"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsComplemento"
		flRobot.Type = 10
		flRobot.Size = 50
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrPrefixo"
		flRobot.Type = 10
		flRobot.Size = 4
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrTelefone"
		flRobot.Type = 10
		flRobot.Size = 7
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "SgEstado"
		flRobot.Type = 10
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmCidade"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrResidencia"
		flRobot.Type = 10
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrSegmento"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChReclamante"
		ixRobot.Fields = "CdReclamante"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Posicao_Lograd"
		flRobot = New DAOField
		flRobot.Name = "CdLogradouro"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrSegmento"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdTipoLograd"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdBairro"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdCep"
		flRobot.Type = 10
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsSegmento"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChLogradouro"
		' The column name is written here with a lowercase "l", while the field above is spelled
		' "CdLogradouro".
		ixRobot.Fields = "Cdlogradouro"
		TbRobot.Indexes.Append(ixRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChSegmento"
		ixRobot.Fields = "NrSegmento"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Prefeitura"
		flRobot = New DAOField
		flRobot.Name = "CdPrefeitura"
		flRobot.Type = 3
		flRobot.Size = 4
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NMPrefeitura"
		flRobot.Type = 10
		flRobot.Size = 45
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NaPrefeitura"
		flRobot.Type = 10
		flRobot.Size = 25
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsEndereco"
		flRobot.Type = 10
		flRobot.Size = 30
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsBairro"
		flRobot.Type = 10
		flRobot.Size = 30
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdCEP"
		flRobot.Type = 10
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrTelefone"
		flRobot.Type = 10
		flRobot.Size = 15
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrFax"
		flRobot.Type = 10
		flRobot.Size = 15
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmCidade"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "SgEstado"
		flRobot.Type = 10
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrTelex"
		flRobot.Type = 10
		flRobot.Size = 15
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrRegistro"
		flRobot.Type = 10
		flRobot.Size = 11
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "Dt_Validade_Sist"
		flRobot.Type = 8
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "DsSenha_Validade"
		flRobot.Type = 10
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChPrefeitura"
		ixRobot.Fields = "CdPrefeitura"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Tipo Logradouro"
		flRobot = New DAOField
		flRobot.Name = "CdTpLogradouro"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmTpLogradouro"
		flRobot.Type = 10
		flRobot.Size = 20
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NaTpLogradouro"
		flRobot.Type = 10
		flRobot.Size = 5
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChTpLogradouro"
		ixRobot.Fields = "CdTpLogradouro"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Logradouro"
		flRobot = New DAOField
		flRobot.Name = "CdLogradouro"
		flRobot.Type = 4
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmLogradouro"
		flRobot.Type = 10
		flRobot.Size = 50
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NaLogradouro"
		flRobot.Type = 10
		flRobot.Size = 30
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "TpLei"
		flRobot.Type = 10
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrLei"
		flRobot.Type = 10
		flRobot.Size = 6
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChLogradouro"
		ixRobot.Fields = "CdLogradouro"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		TbRobot = New DAOTableDef
		TbRobot.Name = "Bairro"
		flRobot = New DAOField
		flRobot.Name = "CdBairro"
		flRobot.Type = 3
		flRobot.Size = 3
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmBairro"
		flRobot.Type = 10
		flRobot.Size = 30
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChBairro"
		ixRobot.Fields = "CdBairro"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		
		' Orgao ends the list. Its ChOrgao key combines CdOrgao with CdOrgaoPai, and
		' CdOrgaoReduzido has its own index.
		TbRobot = New DAOTableDef
		TbRobot.Name = "Orgao"
		flRobot = New DAOField
		flRobot.Name = "CdOrgao"
		flRobot.Type = 3
		flRobot.Size = 24
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdOrgaoPai"
		flRobot.Type = 3
		flRobot.Size = 24
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NmOrgao"
		flRobot.Type = 10
		flRobot.Size = 60
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NaOrgao"
		flRobot.Type = 10
		flRobot.Size = 30
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "SgOrgao"
		flRobot.Type = 10
		flRobot.Size = 8
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "NrNivel"
		flRobot.Type = 3
		flRobot.Size = 2
		TbRobot.Fields.Append(flRobot)
		flRobot = New DAOField
		flRobot.Name = "CdOrgaoReduzido"
		flRobot.Type = 4
		flRobot.Size = 5
		TbRobot.Fields.Append(flRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChOrgao"
		ixRobot.Fields = "CdOrgao;CdOrgaoPai"
		TbRobot.Indexes.Append(ixRobot)
		ixRobot = New DAOIndex
		ixRobot.Name = "ChOrgaoReduzido"
		ixRobot.Fields = "CdOrgaoReduzido"
		TbRobot.Indexes.Append(ixRobot)
		dbRobot.TableDefs.Append(TbRobot)
		
		dbRobot.Close()
	End Sub
	
	Private Sub MDIForm_Load()
		Dim arq As String
		Dim msg As String
		Dim liImagemTel As Integer
		Dim liImagem As Integer
		Dim liJust As Integer
		Dim liTam As Integer
		Dim litecla As Integer
		Dim ObjMenu
		
		On Error GoTo suErro
		
		' The mouse pointer is changed while the form sets itself up and is set back at the end.
		' The error path goes to supTrataErro without resetting it.
		VB6Methods.Screen6.MousePointer = 11
		
		Top = 0
		Left = 0
		
		Width = VB6Methods.Screen6.Width
		' Height is the screen height plus 160 units, passed to supFormHeight as an Integer. Width
		' is set straight to the screen width.
		supFormHeight(Me, CInt(160 + VB6Methods.Screen6.Height))
		
		modMenuEspecifico.subGravaMenusEspecificos()
		
		glbNmSistema = "GPcetil - Gestão de Pessoal"
		
		' UCase makes the assembly-name test case-insensitive. As "GP", the form publishes its own
		' Caption to glbCaption and reads the company name with "Parametros". Under any other name
		' it takes its caption from glbCaption, reads the company with "Empresa", and loads
		' glbDtRef.
		If UCase(My.Application.Info.AssemblyName) = "GP" Then
			glbCaption = Caption
			glbNomeEmpresa = LeNomeEmpresa("Parametros")
		Else
			Caption = glbCaption
			glbNomeEmpresa = LeNomeEmpresa("Empresa")
			glbDtRef = LeDataReferencia()
		End If
		
		' The flag starts False, which matches the panels below: Admitidos shown and Demitidos
		' hidden. stbMDI_PanelClick relies on this pairing when it flips both together.
		glbHabiltaConsultaDemAtivos = 0
		stbMDI.Panels("Admitidos").Visible = True
		stbMDI.Panels("Demitidos").Visible = False
		' Only month and four-digit year are shown, so the day part of glbDtRef is dropped. On the
		' "GP" branch glbDtRef is not read here, so the panel shows whatever value the global
		' already holds.
		stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
		
		VB6Methods.Screen6.MousePointer = 0
		Exit Sub
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' On Error Resume Next lets each later step run even if an earlier close fails, so the menu
	''' and helper globals are still released.
	''' </summary>
	Private Sub MDIForm_Unload(ByRef Cancel As Short)
		On Error Resume Next
		
		' The exit is logged only when glbInformouSenha is set.
		If glbInformouSenha Then supLog("SAIDA DO SISTEMA", "")
		
		' Platform 1 closes the glbDataBaseEmpresa/glbDatabase pair. Every other platform value
		' closes the ODBC pair instead, so exactly one pair is closed.
		If glbPlataforma = 1 Then
			glbDataBaseEmpresa.Close()
			glbDatabase.Close()
		End If
		
		If glbPlataforma <> 1 Then
			glbDatabaseEmpresaODBC.Close()
			glbDataBaseODBC.Close()
		End If


		glbHierarquiaMenus = Nothing
		glbGenericas = Nothing
		glbProtecaoTela = Nothing
		
	End Sub
	
	Private Sub menuEsp1_E15_Click() Handles menuEsp1_E15.Click
		
		supLePermissoesFuncao(menuEsp1_E15)
		
		supLog(menuEsp1_E15, "")
		
		frmAtualizaIncidencias15.Show(0, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub menuEsp2_E15_Click() Handles menuEsp2_E15.Click
		
		supLePermissoesFuncao(menuEsp2_E15)
		
		supLog(menuEsp2_E15, "")
		
		frmAlteraDataPagamento.Show(0, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub MenuPI_E15_Click() Handles MenuPI_E15.Click
		
		supLePermissoesFuncao(MenuPI_E15)
		
		supLog(MenuPI_E15, "")
		
		frmGeraHorasTrabalhadas.Show(0, Nothing)
		Exit Sub
		
	End Sub
	
	Private Sub mnusaida_E15_Click() Handles mnusaida_E15.Click
		
		VB6Methods.Unload6(Me)
		Exit Sub
		
	End Sub
	
	Private Sub mnusobreajuda_E15_Click() Handles mnusobreajuda_E15.Click
		
		supLePermissoesFuncao(mnusobreajuda_E15)
		
		' The return value of WinHelp is stored in glbErro%. This handler never checks it.
		glbErro% = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
		
		Exit Sub
		
	End Sub
	
	
	Private Sub timDataHora_Timer()
		
		' DateDiff in days from now to glbDtExpiracao goes negative once that date has passed. For
		' example, an expiry of yesterday gives -1, which shows the message and ends the
		' application. An expiry of today gives 0 and carries on.
		If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
			supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
			VB6Methods.ApplicationExit6()
			End
		End If

		' Static keeps the last query time across timer ticks. It starts as Nothing, so the first
		' tick on a non-1 platform only records the current time.
		Static y As Object = Nothing
		
		On Error GoTo suErro
		
		'Verifica acessos SQL Server
		If glbPlataforma <> 1 Then
			If y = "" Then
				y = TimeOfDay
			Else
				' Minutes since the last mark are counted. For example, a mark at 10:00 and a tick
				' at 10:09 give 9, so platform 2 runs the query and the mark moves to 10:09. The
				' If around supCreateRecordset is empty, so only the call itself has an effect.
				If VB6VariantMethods.DateDiff6("n", y, TimeOfDay, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 9 Then
					If glbPlataforma = 2 Then
						If supCreateRecordset("SELECT @@VERSION", False, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
						End If
					End If
					y = TimeOfDay
				End If
			End If
		End If
		
		' Platform 3 also passes the non-1 test above, so both blocks share the same y. Here the
		' mark moves after 3 minutes, with no query run, which keeps the 9-minute check above from
		' ever being reached on that platform.
		If glbPlataforma = 3 Then
			If y = "" Then
				y = TimeOfDay
			Else
				If VB6VariantMethods.DateDiff6("n", y, TimeOfDay, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 3 Then
					y = TimeOfDay
				End If
			End If
		End If
		
		Exit Sub
suErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Clicking either panel flips glbHabiltaConsultaDemAtivos and shows only the panel that
	''' matches the new value. For example, starting from False after load, one click sets True,
	''' hides Admitidos and shows Demitidos. Clicks on any other panel are ignored.
	''' </summary>
	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		
		On Error GoTo suErro
		Select Case parPanelName
			
			Case "Admitidos", "Demitidos"
				
				glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
				stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
				stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
				
				
		End Select
		Exit Sub
suErro: 
		supTrataErro(Err, Nothing)
		Exit Sub
		
	End Sub
End Class
