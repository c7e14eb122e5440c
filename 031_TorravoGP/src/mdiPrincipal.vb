' Acts as the main MDI window of the application, wiring its menu, button bar, status bar and
' timer events to shared globals and helper classes. Load sizes the window to the screen, fills
' globals such as company name and reference date, sets the status-bar panels, and then arms
' glfPrimeiraVez so that the first Activate opens frmArquivoContracheque13. Most menu handlers
' check authorization, read permissions and log before handing work to a helper class. Unload logs
' the exit and closes the database handles chosen by glbPlataforma, and the timer ends the program
' once glbDtExpiracao has passed.
Imports VBLibrary
Imports VBLibrary.Compatibility
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class mdiPrincipal
	Inherits SUControls.SUMdiForm
	
	''' <summary>
	''' Set True only as the last step of MDIForm_Load and cleared by the first MDIForm_Activate. If
	''' Load throws before reaching that step, the flag stays False and the form is never opened
	''' automatically.
	''' </summary>
	Private glfPrimeiraVez As Boolean
	
	Private Sub MDIForm_Activate()
		Try
			' Activate runs every time the MDI window regains focus, so the flag limits the
			' automatic open to the first activation after Load.
			If glfPrimeiraVez Then
				' The form is shown before the flag is cleared. If Show throws, the flag stays
				' True and the next activation tries again.
				frmArquivoContracheque13.Show(0, Nothing)
				glfPrimeiraVez = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		Try
			' Whatever supMDIFormQueryUnload returns becomes Cancel; a nonzero value stops the
			' window from closing.
			Cancel = supMDIFormQueryUnload()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub mnuEventos_E13_Click() Handles mnuEventos_E13.Click
		' The helper is created before the Try, so it exists even when authorization fails and the
		' sub exits early.
		Dim objEventos As New clsEventos
		
		Try
			' Authorization comes first: a denied user causes no permission read, no log entry and
			' no window.
			If Not supVerificaAutorizacao(mnuEventos_E13, "") Then
				Exit Sub
			End If
			
			Call supLePermissoesFuncao(mnuEventos_E13)
			Call supLog(mnuEventos_E13, "")
			
			' A False result ends the sub early; the local reference is still released when the
			' sub returns.
			If Not objEventos.MostraJanela() Then
				Exit Sub
			End If
			objEventos = Nothing
		Catch ex As Exception
			' Errors in menu handlers are shown to the user as a translated message rather than
			' passed to supTrataErro.
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
	Private Sub mnuSupVisualiza_E13_Click() Handles mnuSupVisualiza_E13.Click
		Dim objImpressao As New clsImpressao
		
		Try
			' Only authorization and logging precede the report preview; this handler does not
			' call supLePermissoesFuncao.
			If Not supVerificaAutorizacao(mnuSupVisualiza_E13, "") Then
				Exit Sub
			End If
			Call supLog(mnuSupVisualiza_E13, "")
			
			Call objImpressao.ApresentaVisualizacaoRelatorio()
			
			objImpressao = Nothing
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
	Private Sub mnusobresobre_Click()
		
		
	End Sub
	
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			' Only the exact text "Retornar ao Módulo Principal" is acted on, and it leaves
			' through the same path as the exit button. Any other event name falls through
			' silently.
			Select Case parEvento
				Case "Retornar ao Módulo Principal"
					Call cmdSaida_Click()
			End Select
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
		
	End Sub
	
	Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
		
	End Sub
	
	''' <summary>
	''' Flips glbHabiltaConsultaDemAtivos but leaves the status-bar panels as they are.
	''' stbMDI_PanelClick keeps the flag and the panels in step: after this handler runs from the
	''' start state, the flag is True while the Admitidos panel is still visible.
	''' </summary>
	Private Sub cmdAtivosDemitidos_Click()
		Try
			If Not glbHabiltaConsultaDemAtivos Then
				glbHabiltaConsultaDemAtivos = True
			Else
				glbHabiltaConsultaDemAtivos = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub cmdSaida_Click()
		Try
			' Closes the MDI window through the same unload call as mnusaida_E13_Click, so the
			' MDIForm_QueryUnload cancel check applies here too.
			Call VB6Methods.Unload6(Me)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Builds a fixed table schema in DimDatabase one table at a time. For each table it creates a
	''' new table definition, appends fields in column order, adds indexes whose names start with
	''' Ch, and only then appends the finished table to TableDefs. A multi-column index lists its
	''' fields separated by semicolons.
	''' </summary>
	Private Sub criabanco()
		Dim DimDatabase As VBLibrary.DAODatabase
		Dim DimTableDef As New VBLibrary.DAOTableDef
		Dim DimField As New VBLibrary.DAOField
		Dim DimIndex As New VBLibrary.DAOIndex
		
		DimTableDef.Name = "Assunto"
		
		DimField.Name = "CdAssunto"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		' A new field object is created for each column, so no column reuses the object already
		' appended for the one before it.
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsAssunto"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex.Name = "ChAssunto"
		DimIndex.Fields = "CdAssunto"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		' The table is appended only after all its fields and indexes are attached, so each table
		' enters TableDefs complete.
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		' Starting a new table definition resets the working object. The same reset is repeated
		' before every later table.
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Subassunto"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdAssunto"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSubassunto"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsSubassunto"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChSubassunto"
		' A composite key: a Subassunto row is identified by the pair of its assunto code and its
		' own code, so subassunto codes may repeat across different assuntos.
		DimIndex.Fields = "CdAssunto;CdSubassunto"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Situacao"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSituacao"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsSituacao"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "InEncerramento"
		DimField.Type = 10
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChSituacao"
		DimIndex.Fields = "CdSituacao"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		' This table gets three fields and no index.
		DimTableDef.Name = "Nivel Mascara"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "TpMascara"
		DimField.Type = 10
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrNivel"
		DimField.Type = 3
		DimField.Size = 4
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "QtBytes"
		DimField.Type = 3
		DimField.Size = 4
		Call DimTableDef.Fields.Append(DimField)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Parametro"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSituacao"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "InPrincBairro"
		DimField.Type = 3
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "InPrincAssunto"
		DimField.Type = 3
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "InPrincSecret"
		DimField.Type = 3
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsComandoBackup"
		DimField.Type = 10
		DimField.Size = 40
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsComandoRestore"
		DimField.Type = 10
		DimField.Size = 40
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		' Index names only need to be unique within their own table, so Parametro can reuse the
		' name ChSituacao from the Situacao table.
		DimIndex.Name = "ChSituacao"
		DimIndex.Fields = "CdSituacao"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Tramite"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrAtendimento"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DtEntrada"
		DimField.Type = 8
		DimField.Size = 10
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DtTermino"
		DimField.Type = 8
		DimField.Size = 10
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrTramite"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdOrgaoReduzido"
		DimField.Type = 3
		DimField.Size = 4
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdResponsavel"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSituacao"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsParecer"
		DimField.Type = 12
		DimField.Size = 300
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "SqTramite"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		
		' Tramite gets two separate indexes, one on its own number and one on the atendimento
		' number it belongs to.
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChTramite"
		DimIndex.Fields = "NrTramite"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChAtendimento"
		DimIndex.Fields = "NrAtendimento"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Atendimento"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrAtendimento"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSituacao"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdAssunto"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdLogradouro"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DtAtendimento"
		DimField.Type = 8
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsComplemento"
		DimField.Type = 10
		DimField.Size = 50
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdSubAssunto"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsAtendimento"
		DimField.Type = 12
		DimField.Size = 300
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdReclamante"
		DimField.Type = 4
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "HrAtendimento"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrSegmento"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "IdSigilo"
		DimField.Type = 10
		DimField.Size = 1
		Call DimTableDef.Fields.Append(DimField)
		
		' Atendimento is indexed both by its own number and by CdReclamante, the same column that
		' keys the Reclamante table.
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChAtendimento"
		DimIndex.Fields = "NrAtendimento"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChReclamente"
		DimIndex.Fields = "CdReclamante"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Responsavel"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdResponsavel"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmResponsavel"
		DimField.Type = 10
		DimField.Size = 36
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdOrgaoReduzido"
		DimField.Type = 4
		DimField.Size = 5
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChResponsavel"
		DimIndex.Fields = "CdResponsavel"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Reclamante"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdReclamante"
		DimField.Type = 4
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmReclamante"
		DimField.Type = 10
		DimField.Size = 36
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdLogradouro"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsComplemento"
		DimField.Type = 10
		DimField.Size = 50
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrPrefixo"
		DimField.Type = 10
		DimField.Size = 4
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrTelefone"
		DimField.Type = 10
		DimField.Size = 7
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "SgEstado"
		DimField.Type = 10
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmCidade"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrResidencia"
		DimField.Type = 10
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrSegmento"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChReclamante"
		DimIndex.Fields = "CdReclamante"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Posicao_Lograd"
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdLogradouro"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrSegmento"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdTipoLograd"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdBairro"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdCep"
		DimField.Type = 10
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsSegmento"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChLogradouro"
		DimIndex.Fields = "Cdlogradouro"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		' Two single-column indexes are defined here, one on CdLogradouro and one on NrSegmento,
		' rather than one index over both columns.
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChSegmento"
		DimIndex.Fields = "NrSegmento"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Prefeitura"
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdPrefeitura"
		DimField.Type = 3
		DimField.Size = 4
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NMPrefeitura"
		DimField.Type = 10
		DimField.Size = 45
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NaPrefeitura"
		DimField.Type = 10
		DimField.Size = 25
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsEndereco"
		DimField.Type = 10
		DimField.Size = 30
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsBairro"
		DimField.Type = 10
		DimField.Size = 30
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdCEP"
		DimField.Type = 10
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrTelefone"
		DimField.Type = 10
		DimField.Size = 15
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrFax"
		DimField.Type = 10
		DimField.Size = 15
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmCidade"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "SgEstado"
		DimField.Type = 10
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrTelex"
		DimField.Type = 10
		DimField.Size = 15
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrRegistro"
		DimField.Type = 10
		DimField.Size = 11
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "Dt_Validade_Sist"
		DimField.Type = 8
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "DsSenha_Validade"
		DimField.Type = 10
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChPrefeitura"
		DimIndex.Fields = "CdPrefeitura"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Tipo Logradouro"
		
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdTpLogradouro"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmTpLogradouro"
		DimField.Type = 10
		DimField.Size = 20
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NaTpLogradouro"
		DimField.Type = 10
		DimField.Size = 5
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChTpLogradouro"
		DimIndex.Fields = "CdTpLogradouro"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Logradouro"
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdLogradouro"
		DimField.Type = 4
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmLogradouro"
		DimField.Type = 10
		DimField.Size = 50
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NaLogradouro"
		DimField.Type = 10
		DimField.Size = 30
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "TpLei"
		DimField.Type = 10
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrLei"
		DimField.Type = 10
		DimField.Size = 6
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChLogradouro"
		DimIndex.Fields = "CdLogradouro"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Bairro"
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdBairro"
		DimField.Type = 3
		DimField.Size = 3
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmBairro"
		DimField.Type = 10
		DimField.Size = 30
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChBairro"
		DimIndex.Fields = "CdBairro"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		DimTableDef = New VBLibrary.DAOTableDef
		DimTableDef.Name = "Orgao"
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdOrgao"
		DimField.Type = 3
		DimField.Size = 24
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdOrgaoPai"
		DimField.Type = 3
		DimField.Size = 24
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NmOrgao"
		DimField.Type = 10
		DimField.Size = 60
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NaOrgao"
		DimField.Type = 10
		DimField.Size = 30
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "SgOrgao"
		DimField.Type = 10
		DimField.Size = 8
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "NrNivel"
		DimField.Type = 3
		DimField.Size = 2
		Call DimTableDef.Fields.Append(DimField)
		DimField = New VBLibrary.DAOField
		DimField.Name = "CdOrgaoReduzido"
		DimField.Type = 4
		DimField.Size = 5
		Call DimTableDef.Fields.Append(DimField)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChOrgao"
		' The Orgao key combines CdOrgao with CdOrgaoPai; a second index on CdOrgaoReduzido
		' follows.
		DimIndex.Fields = "CdOrgao;CdOrgaoPai"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		DimIndex = New VBLibrary.DAOIndex
		DimIndex.Name = "ChOrgaoReduzido"
		DimIndex.Fields = "CdOrgaoReduzido"
		Call DimTableDef.Indexes.Append(DimIndex)
		
		Call DimDatabase.TableDefs.Append(DimTableDef)
		
		' The database is closed only after every table has been appended.
		DimDatabase.Close()
	End Sub
	
	Private Sub MDIForm_Load()
		Try
			' The hourglass cursor stays on while the globals are loaded and goes back to the
			' default once the caption, company name and date are set.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			Me.Top = 0
			Me.Left = 0
			' The window is placed at the top-left corner and stretched to the full screen width.
			Me.Width = VB6Methods.Screen6.Width
			
			' The height passed to supFormHeight is the screen height plus 160.
			Call supFormHeight(Me, CInt(160 + VB6Methods.Screen6.Height))
			
			' subGravaMenusEspecificos runs before the system name and the company globals are
			' set.
			Call subGravaMenusEspecificos()
			glbnmSistema = "GPcetil - Gestão de Pessoal"
			
			' The executable name is upper-cased, so "gp" and "GP" both take the first branch.
			' That branch stores the current caption in glbCaption and reads the company name from
			' "Empresa". Any other name takes its caption from glbCaption, reads the company name
			' from "Parametros" and also loads glbDtRef.
			If UCase(VB6Methods.App6.EXEName) = "GP" Then
				glbCaption = Me.Caption
				glbNomeEmpresa = LeNomeEmpresa("Empresa")
			Else
				Me.Caption = glbCaption
				glbNomeEmpresa = LeNomeEmpresa("Parametros")
				glbDtRef = LeDataReferencia()
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			' Start state: the flag is False, so Admitidos is visible and Demitidos hidden. This
			' follows the rule in stbMDI_PanelClick that Admitidos is visible exactly when the
			' flag is False.
			glbHabiltaConsultaDemAtivos = False
			Me.stbMDI.Panels("Admitidos").Visible = True
			Me.stbMDI.Panels("Demitidos").Visible = False
			' On the "GP" branch glbDtRef is not read here, so this panel shows whatever value the
			' global already holds. Only the month and the four-digit year are displayed.
			Me.stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			' Arming the flag last means the first activation opens the form only after every
			' earlier Load step has succeeded.
			glfPrimeiraVez = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub MDIForm_Unload(ByRef Cancel As Short)
		' Resume Next lets every later close and release run even if an earlier one fails.
		On Error Resume Next
		
		' The exit is logged only when the user entered a password during the session.
		If glbInformouSenha Then
			Call supLog("SAIDA DO SISTEMA", "")
		End If
		' Exactly one pair of handles is closed: the two non-ODBC databases when glbPlataforma is
		' 1, otherwise the two ODBC connections.
		If glbPlataforma = 1 Then glbDataBaseEmpresa.Close()
		If glbPlataforma = 1 Then glbDatabase.Close()
		If glbPlataforma <> 1 Then glbDatabaseEmpresaODBC.Close()
		If glbPlataforma <> 1 Then glbDataBaseODBC.Close()
		' The shared menu, generic and screen-protection objects are released after the
		' connections are closed.
		glbHierarquiaMenus = Nothing
		glbGenericas = Nothing
		glbProtecaoTela = Nothing
	End Sub
	
	
	''' <summary>
	''' Unlike the other menu handlers, this one calls no authorization check. It reads permissions
	''' and logs, then opens the same form that the first activation opens.
	''' </summary>
	Private Sub menuEsp1_E13_Click() Handles menuEsp1_E13.Click
		supLePermissoesFuncao(menuEsp1_E13)
		
		Call supLog(menuEsp1_E13, "")
		
		frmArquivoContracheque13.Show(0, Nothing)
	End Sub
	
	
	Private Sub mnusaida_E13_Click() Handles mnusaida_E13.Click
		' Same unload path as cmdSaida_Click, but any error is not caught here.
		Call VB6Methods.Unload6(Me)
	End Sub
	
	Private Sub mnusobreajuda_E13_Click() Handles mnusobreajuda_E13.Click
		supLePermissoesFuncao(mnusobreajuda_E13)
		' Opens the application's help file through WinHelp and keeps the returned value in
		' glbErro.
		glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
	End Sub
	
	Private Sub mnusobresobre_E13_Click() Handles mnusobresobre_E13.Click
		' Authorization is checked and permissions are read twice before the About window opens. A
		' denial at either check skips both the log entry and the window.
		If supVerificaAutorizacao(mnusobresobre_E13, "") Then
			Call supLePermissoesFuncao(mnusobresobre_E13)
			If supVerificaAutorizacao(mnusobresobre_E13, "") Then
				Call supLePermissoesFuncao(mnusobresobre_E13)
				Dim objSobre As New clsSobre
				Try
					Call supLog(mnusobresobre_E13, "")
					Call objSobre.MostraJanelaSobre()
					' The helper reference is released only on success; on an error the Catch
					' shows a translated message instead.
					objSobre = Nothing
				Catch ex As Exception
					Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
				End Try
			End If
		End If
	End Sub
	
	Private Sub timDataHora_Timer()
		Try
			' The day count runs from now to glbDtExpiracao. An expiry of yesterday gives -1,
			' which shows the message and exits. An expiry of today gives 0, so the program keeps
			' running until the count turns negative.
			If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
				Call supSMsgBox("Data sistema expirada, favor requisitar outra senha", 48)
				' The shutdown call is followed by End, so no code runs after the expiry message.
				Call VB6Methods.ApplicationExit6()
				End
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Clicking either panel flips the flag and swaps which panel is visible, so exactly one of the
	''' two is shown. For example, from the start state a click sets the flag True, hides Admitidos
	''' and shows Demitidos. Any other panel name is ignored.
	''' </summary>
	Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
		Try
			Select Case parPanelName
				Case "Admitidos", "Demitidos"
					glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
					Me.stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
					Me.stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
			End Select
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
End Class
