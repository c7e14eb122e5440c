' Drives a selection screen for formatted documents. The document type entered first decides which
' tab, controls and module flags (glbModuloPPA, glbModuloLDO, glbModuloLOA) are active. Types 1–2
' and 3–4 then continue in the primary-key field, which looks up a PPA by key or an LDO by year;
' other types continue in the mskcdUG unit field and the legal-basis field. State passes through
' globals: glbSQL and glbWhere build queries, glbItemSelect returns picks from lookup dialogs, and
' glbDtCalendario returns the calendar result. The type must be entered first, because the other
' handlers branch on mskCdTipoDocto, and the unit handler sends focus back to it when it is zero.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Global
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmSelecao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Branches on the document type. For 1–2 the key is a PPA cdChavePrimaria, and for 3–4 it is
    ''' an LDO reference year. Any other type, including an empty one (Val gives 0), matches no Case
    ''' and the handler does nothing.
    ''' </summary>
    Private Sub mskCdChavePrimaria_Leave() Handles mskCdChavePrimaria.Leave
		Dim ssnpPreparedQuery As DAORecordset
		
		
		Select Case Val(mskCdTipoDocto.Text)
			
			Case 1, 2
				
				ssnpPreparedQuery = Nothing
				
				SSPanPagina0.Enabled = True
				' Each guard leaves early when its helper returns False, so the later steps always
				' see a validated, filled key.
				If Not supValidaCampo(mskCdChavePrimaria) Then
					Exit Sub
				End If
				
				If Not supCampoPreenchido(mskCdChavePrimaria) Then
					SSTabSelecao.Tab = 0
					mskCdChavePrimaria.SetFocus()
					Exit Sub
				End If
				
				' The pre and post PPA helpers bracket the query; the post helper's result at the
				' end gates all of the following setup.
				If Not funTrataPreLostFocusCdPPA(mskCdChavePrimaria, lblPPA) Then
					Exit Sub
				End If
				
				glbSQL = "SELECT dsPPA, dtInicioPPA, dtFinalPPA FROM PPA"
				' Val followed by CStr puts only a number into the SQL. For example, "12a" becomes
				' 12 and text with no leading digits becomes 0.
				glbSQL = glbSQL & " WHERE cdChavePrimaria = " & CStr(Val(mskCdChavePrimaria.Text))
				
				' If the query cannot be opened, the mouse pointer is reset before leaving.
				If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, ssnpPreparedQuery) Then
					Screen6.MousePointer = MousePointerConstants.vbDefault
					Exit Sub
				End If
				
                ' A missing PPA row is not reported here, unlike in the LDO branch; processing
                ' goes on to the post-lookup helper.
                If ssnpPreparedQuery.EOF = False Then
                    Me.lblPPA.Caption = ssnpPreparedQuery("dsPPA").Value
                    ' The plan's start and end values are kept in form-level fields for use beyond
                    ' this handler.
                    glfDtInicio = ssnpPreparedQuery("dtInicioPPA").Value
                    glfDtAnoVigenciaNatureza = ssnpPreparedQuery("dtFinalPPA").Value
                    ' The start value is compared as a year. A plan starting in 2009 is rejected,
                    ' while 2010 passes. The recordset is closed before exiting.
                    If ssnpPreparedQuery("dtInicioPPA").Value < 2010 Then
                        supSMsgBox("Documentos do tipo PPA (Tipo de Documento 1 e 2), somente estão disponíveis para PPA a partir de 2010!", 48)
                        Me.SSTabSelecao.Tab = 0
                        supVoltaCampo(mskCdChavePrimaria)
                        ssnpPreparedQuery.Close()
                        Exit Sub
                    End If
                    Me.fraDadosVersao.Caption = "Dados da Alteração Legal"
                End If '--> ssnpPreparedQuery.EOF = False
				
				ssnpPreparedQuery.Close()
				
				If funTrataPosLostFocusCdPPA(mskCdChavePrimaria, mskNrVersao) = True Then
					subVerificaDocumento()
					' Only type 1 checks version 1's status here. Type 2 skips to locking the key
					' and leaves the version for the user to choose.
					If mskCdTipoDocto.Text = "1" Then
						
						mskNrVersao.Text = "1"
						mskNrVersao.Enabled = True
						' Val returns a Double, so CShort throws an overflow for keys above 32767.
						If Not funConsisteVersao(CShort(Val(mskCdChavePrimaria.Text)), mskNrVersao, lblStatus) Then
							Exit Sub
						Else
							' The status must be exactly one of two captions. Any other value
							' clears the whole key selection and returns to tab 0 so a new key can
							' be entered.
							If lblStatus.Caption <> "Em Elaboração" And lblStatus.Caption <> "Em Tramitação" Then
								supSMsgBox("Para impressão de documentos formatados a Alteração Legal deve estar ""Em Elaboração"" ou ""Em Tramitação""!", 48)
								mskNrVersao.Text = ""
								mskNrVersao.Enabled = False
								lblStatus.Caption = ""
								mskCdChavePrimaria.Text = ""
								lblPPA.Caption = ""
								SSTabSelecao.Tab = 0
								SSPanPagina0.Enabled = True
								mskCdChavePrimaria.Enabled = True
								supVoltaCampo(mskCdChavePrimaria)
								Exit Sub
							Else
								' With an accepted status, the version controls are cleared and
								' disabled before the PPA values and documents load.
								fraDadosVersao.Enabled = False
								mskNrVersao.Enabled = False
								lblStatus.Enabled = False
								mskNrVersao.Text = ""
								lblStatus.Caption = ""
								
								subAtualizaValoresPPA()
								
								subCarregaDocumentos()
								subVerificaDocumento()
								' subVerificaDocumento runs again after loading, and locDocExiste
								' is read right after it. Grava is always enabled; Exclui is
								' enabled only when locDocExiste is nonzero.
								If locDocExiste <> 0 Then
									sbbButtonBar.set_ButtonEnabled("Grava", True)
									sbbButtonBar.set_ButtonEnabled("Exclui", True)
								Else
									sbbButtonBar.set_ButtonEnabled("Grava", True)
									sbbButtonBar.set_ButtonEnabled("Exclui", False)
								End If
							End If
						End If
					End If
					
					' Reached for both types once the post-lookup helper succeeds. It locks the
					' key, then focuses position option 0 when that option is enabled, or the
					' version field otherwise.
					mskCdChavePrimaria.Enabled = False
					lblPPA.Enabled = False
					mskNrVersao.Text = ""
					If optPosicaoDados(0).Enabled = True Then
						supVoltaCampo(optPosicaoDados(0))
					Else
						supVoltaCampo(mskNrVersao)
					End If
				End If
				
				
			Case 3, 4
				
				ssnpPreparedQuery = Nothing
				
				SSPanPagina0.Enabled = True
				If Not supValidaCampo(mskCdChavePrimaria) Then
					Exit Sub
				End If
				
				If Not supCampoPreenchido(mskCdChavePrimaria) Then
					SSTabSelecao.Tab = 0
					mskCdChavePrimaria.SetFocus()
					Exit Sub
				End If
				
				' LDO rows are found by dtAnoReferencia, so the same key field holds a year here.
				glbSQL = "SELECT dsLDO FROM LDO"
				glbSQL = glbSQL & " WHERE dtAnoReferencia = " & CStr(Val(mskCdChavePrimaria.Text))
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, ssnpPreparedQuery) Then
					Screen6.MousePointer = MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				' Unlike PPA, a missing LDO is reported and focus returns to the key.
				If ssnpPreparedQuery.EOF = True Then
					ssnpPreparedQuery.Close()
					supSMsgBox("LDO não cadastrada!", 64)
                    supVoltaCampo(mskCdChavePrimaria)
					Exit Sub
				End If
				
                lblPPA.Caption = ssnpPreparedQuery("dsLDO").Value
				' The typed year text itself becomes the validity year.
				glfDtAnoVigenciaNatureza = mskCdChavePrimaria.Text
				ssnpPreparedQuery.Close()
				
				' The year check follows the lookup. A year absent from LDO gets the
				' not-registered message first; an existing 2008 row is still rejected here.
				If Val(mskCdChavePrimaria.Text) < 2010 Then
					supSMsgBox("Documentos do tipo LDO (Tipo de Documento 3 e 4), somente estão disponíveis para LDO a partir de 2010!", 48)
					Me.SSTabSelecao.Tab = 0
                    supVoltaCampo(mskCdChavePrimaria)
                    Exit Sub
                Else
                    Me.fraDadosVersao.Caption = "Dados da Alteração Legal"
                    subVerificaDocumento()
                    ' Type 3 mirrors type 1: version 1 must be in one of the two allowed statuses,
                    ' and type 4 skips this check.
                    If mskCdTipoDocto.Text = "3" Then
						
						mskNrVersao.Text = "1"
						mskNrVersao.Enabled = True
						If Not funConsisteVersao(CShort(Val(mskCdChavePrimaria.Text)), mskNrVersao, lblStatus) Then
							Exit Sub
						Else
							If lblStatus.Caption <> "Em Elaboração" And lblStatus.Caption <> "Em Tramitação" Then
								supSMsgBox("Para impressão de documentos formatados a Alteração Legal deve estar ""Em Elaboração"" ou ""Em Tramitação""!", 48)
								mskNrVersao.Text = ""
								mskNrVersao.Enabled = False
								lblStatus.Caption = ""
								mskCdChavePrimaria.Text = ""
								lblPPA.Caption = ""
								SSTabSelecao.Tab = 0
								SSPanPagina0.Enabled = True
								mskCdChavePrimaria.Enabled = True
								supVoltaCampo(mskCdChavePrimaria)
								Exit Sub
							Else
								fraDadosVersao.Enabled = False
								mskNrVersao.Enabled = False
								lblStatus.Enabled = False
								mskNrVersao.Text = ""
								lblStatus.Caption = ""
								
								subAtualizaValoresLDO()
								
								subCarregaDocumentos()
								subVerificaDocumento()
								If locDocExiste <> 0 Then
									sbbButtonBar.set_ButtonEnabled("Grava", True)
									sbbButtonBar.set_ButtonEnabled("Exclui", True)
								Else
									sbbButtonBar.set_ButtonEnabled("Grava", True)
									sbbButtonBar.set_ButtonEnabled("Exclui", False)
								End If
							End If
						End If
					End If
					
					mskCdChavePrimaria.Enabled = False
					lblPPA.Enabled = False
					mskNrVersao.Text = ""
					If optPosicaoDados(0).Enabled = True Then
						supVoltaCampo(optPosicaoDados(0))
					Else
						supVoltaCampo(mskNrVersao)
					End If
				End If
				
		End Select
	End Sub

    Private Sub mskCdTipoDocto_ButtonClick() Handles mskCdTipoDocto.ButtonClick
		
		' glbWhere filters the lookup dialog, so institutions whose type is not 1 are offered only
		' document type 6.
		glbWhere = ""
		If glbTipoInstituicao <> 1 Then
			glbWhere = " WHERE cdTipoDocumento = 6"
		End If
		
		funConsultaTabela("TipoDocumentosFormatados", True)
		
		
		mskCdTipoDocto.Enabled = True
		' The field is cleared even when nothing is chosen. A pick is copied in, glbItemSelect is
		' reset, and a TAB moves focus on so the Leave handler validates it.
		mskCdTipoDocto.Text = ""
		If glbItemSelect <> "" Then
			mskCdTipoDocto.Text = glbItemSelect
			glbItemSelect = Null6
			SendKeys("{TAB}", False)
		End If
	End Sub

    Private Sub mskCdTipoDocto_Leave() Handles mskCdTipoDocto.Leave
		
		If supValidaCampo(mskCdTipoDocto) Then
			If Not supCampoPreenchido(mskCdTipoDocto) Then
				mskCdTipoDocto.SetFocus()
				Exit Sub
			End If
			
			' Repeats the lookup filter for typed values: institutions whose type is not 1 may use
			' only type 6.
			If glbTipoInstituicao <> 1 Then
				If Val(mskCdTipoDocto.Text) <> 6 Then
					supSMsgBox("Tipo de documento inválido para esta instituição!", 48)
					supVoltaCampo(mskCdTipoDocto)
					Exit Sub
				End If
			End If
			
			mskCdTipoDocto.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "FD_TipoDocumento", "cdTipoDocumento", mskCdTipoDocto.Text, "dsTipoDocumento")
			
			' An empty description from the lookup is how an unregistered type is detected.
			If mskCdTipoDocto.Description = "" Then
				supSMsgBox("Tipo de documento não cadastrado!", 48)
				mskCdTipoDocto.Enabled = True
				mskCdTipoDocto.Clear()
				supVoltaCampo(mskCdTipoDocto)
				Exit Sub
			End If
			
			mskCdTipoDocto.Enabled = False
			
			' Type 6 relabels the totals as supplemented and reduced amounts; all other types show
			' budgeted revenue and fixed expense.
			If Val(mskCdTipoDocto.Text) = 6 Then
				lblDsReceita.Caption = "Total Suplementado:"
				lblDsDespesa.Caption = "Total Reduzido:"
			Else
				lblDsReceita.Caption = "Receita Orçada:"
				lblDsDespesa.Caption = "Despesa Fixada:"
			End If
			
			' Applies only for movement years before 2010. Types 1–2 need some PPA starting after
			' 2009, or they are rejected. Other types need year 2009 or type 5. For example, 2008
			' with type 3 is rejected, while 2009 with type 3 passes.
			If glbDtMovimento.Year < 2010 Then
				If Val(mskCdTipoDocto.Text) = 1 Or Val(mskCdTipoDocto.Text) = 2 Then
					glbSQL = "SELECT * FROM PPA WHERE dtInicioPPA > 2009"
					If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, snpVerifica) Then
						Exit Sub
					End If
					If snpVerifica.EOF = True Then
						supSMsgBox("Tipo de documento inválido!" & vbLf & vbLf & "Para documentos do tipo PPA, somente a partir do exercício de 2010.", 48)
						mskCdTipoDocto.Enabled = True
						mskCdTipoDocto.Clear()
						supVoltaCampo(mskCdTipoDocto)
						snpVerifica.Close()
						Exit Sub
					End If
					snpVerifica.Close()
				ElseIf glbDtMovimento.Year < 2009 And Val(mskCdTipoDocto.Text) <> 5 Then 
					supSMsgBox("Tipo de documento inválido!" & vbLf & vbLf & "Para exercícios menores a 2009, apenas o tipo LOA inicial é válido.", 48)
					mskCdTipoDocto.Enabled = True
					mskCdTipoDocto.Clear()
					supVoltaCampo(mskCdTipoDocto)
					Exit Sub
				End If
			End If
			
			' Types below 6 force the consolidated unit 9999 and lock the field. This is why the
			' LOA branch can skip to the legal-basis field.
			If Val(mskCdTipoDocto.Text) < 6 Then
				mskcdUG.Text = "9999"
				mskcdUG.Description = "CONSOLIDADO"
				mskcdUG.Enabled = False
			End If
			
			' PPA and LDO share tab 0 and the tall layout. The first type of each pair (1 or 3)
			' fixes position option 0 and disables the version controls; the second (2 or 4) fixes
			' option 1.
			If Val(mskCdTipoDocto.Text) = 1 Or Val(mskCdTipoDocto.Text) = 2 Then
				
                SSTabSelecao.TabVisible(0) = True
                SSTabSelecao.TabVisible(1) = False
				
				SSPanPagina0.Enabled = True
				SSPanPagina1.Enabled = False
				fraDocumentos.Enabled = False
				fraPosicaoDados.Enabled = True
				optPosicaoDados(0).Enabled = True
				optPosicaoDados(1).Enabled = True
				fraDadosVersao.Enabled = True
				mskNrVersao.Enabled = True
				lblStatus.Enabled = True
				SSTabSelecao.Height = 5055
				Me.Height = 7150
                SSTabSelecao.Tab = 0
                If Val(mskCdTipoDocto.Text) = 1 Then
					optPosicaoDados(0).Value = True
					optPosicaoDados(1).Enabled = False
					fraDadosVersao.Enabled = False
					mskNrVersao.Enabled = False
				Else
					optPosicaoDados(1).Value = True
					optPosicaoDados(0).Enabled = False
				End If
				fraSelecaoPPA.Caption = " Seleção do PPA "
				mskCdChavePrimaria.Caption = "PPA"
				trgResumo.Height = 1320
				lblTotais.Visible = True
				lblReceitasTotais.Visible = True
				lblDespesasTotais.Visible = True
				fraPPA.Height = 1875
				msknrFundamentoLegal.Mask = ""
				msknrFundamentoLegal.MaxLength = 16
				
				' Each branch sets exactly one of the three module flags to True.
				glbModuloPPA = True
				glbModuloLDO = False
				glbModuloLOA = False
				
                supVoltaCampo(mskCdChavePrimaria)
				
			ElseIf Val(mskCdTipoDocto.Text) = 3 Or Val(mskCdTipoDocto.Text) = 4 Then 
				
                SSTabSelecao.TabVisible(0) = True
                SSTabSelecao.TabVisible(1) = False
				
				SSPanPagina0.Enabled = True
				SSPanPagina1.Enabled = False
				fraDocumentos.Enabled = False
				fraPosicaoDados.Enabled = True
				optPosicaoDados(0).Enabled = True
				optPosicaoDados(1).Enabled = True
				fraDadosVersao.Enabled = True
				mskNrVersao.Enabled = True
				lblStatus.Enabled = True
				SSTabSelecao.Height = 5055
				Me.Height = 7150
                SSTabSelecao.Tab = 0
                If Val(mskCdTipoDocto.Text) = 3 Then
					optPosicaoDados(0).Value = True
					optPosicaoDados(1).Enabled = False
					fraDadosVersao.Enabled = False
					mskNrVersao.Enabled = False
				Else
					optPosicaoDados(1).Value = True
					optPosicaoDados(0).Enabled = False
				End If
				fraSelecaoPPA.Caption = " Seleção da LDO "
				mskCdChavePrimaria.Caption = "LDO"
				trgResumo.Height = 510
				lblTotais.Visible = False
				lblReceitasTotais.Visible = False
				lblDespesasTotais.Visible = False
				fraPPA.Height = 900
				msknrFundamentoLegal.Mask = ""
				msknrFundamentoLegal.MaxLength = 16
				
				glbModuloLDO = True
				glbModuloPPA = False
				glbModuloLOA = False
				
                supVoltaCampo(mskCdChavePrimaria)
				
				Exit Sub
			Else
				' Every remaining type uses tab 1, the shorter layout and the LOA flag.
				SSTabSelecao.TabVisible(0) = False
                SSTabSelecao.TabVisible(1) = True
				
				SSPanPagina0.Enabled = False
				SSPanPagina1.Enabled = True
				fraDocumentos.Enabled = False
				SSTabSelecao.Height = 3200
				Me.Height = 5250
                SSTabSelecao.Tab = 1
                glbModuloLOA = True
				glbModuloPPA = False
				glbModuloLDO = False
				
				' Focus goes to the unit field when it is still editable, or otherwise straight to
				' the legal-basis field.
				If mskcdUG.Enabled = True Then
					supVoltaCampo(mskcdUG)
				Else
					supVoltaCampo(msknrFundamentoLegal)
				End If
				
				
				Dim dado As Object = Nothing
				
				'Lê o cdFundamentoLegal da tabela de parametros e coloca o mesmo no mskNrFundamentoLegal
				If Val(mskCdTipoDocto.Text) = 1 Or Val(mskCdTipoDocto.Text) = 3 Or Val(mskCdTipoDocto.Text) = 5 Then
					dado = funProcuracdFundamentoLegal()
					' A result of "0" or empty means no stored legal basis. Otherwise the value
					' fills the field, and a TAB leaves it so its own validation runs.
					If dado <> "0" AndAlso dado <> "" Then
						msknrFundamentoLegal.Text = dado
						SendKeys("{TAB}", False)
					End If
				End If
			End If
		End If
	End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		
		' Nothing happens until a document type is filled. A special entry system, or a user with
		' permission 9999, sees all units below 9998; any other user sees only their permitted
		' unit.
		If supCampoPreenchido(mskCdTipoDocto) = True Then
			If SISTEMA_ENTRADA = "IAcetil" Then
				glbWhere = " cdUnidadeGestora < 9998 "
			Else
				If glbPermissaoUG = 9999 Then
					glbWhere = " cdUnidadeGestora < 9998 "
				Else
					glbWhere = " cdUnidadeGestora = " & CStr(glbPermissaoUG) & " "
				End If
			End If
			funConsultaTabela("UnidadeGestora", True)
			
			mskcdUG.Enabled = True
			mskcdUG.Text = ""
			If glbItemSelect <> "" Then
				mskcdUG.Text = glbItemSelect
				' Left-pads the pick to four digits, so "12" becomes "0012".
				mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
				glbItemSelect = Null6
				SendKeys("{TAB}", False)
			End If
		End If
	End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
		Dim ssnpPreparedQuery As DAORecordset
		
		ssnpPreparedQuery = Nothing
		
		If supValidaCampo(mskcdUG) Then
			
			' An empty field defaults to glbCdUgCriacao. The value is then formatted to four
			' digits (7 becomes "0007") and stored in glbcdUGArgumento before any check, so it
			' stays set even if later checks reject the unit.
			If Trim(mskcdUG.Text) = "" Then
				mskcdUG.Text = glbCdUgCriacao
			End If
			
			mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000", 0, 0)
			glbcdUGArgumento = CShort(mskcdUG.Text)
			
			' Without a document type, focus goes back to the type field on tab 1.
			If Val(mskCdTipoDocto.Text) = 0 Then
				mskCdTipoDocto.Enabled = True
				SSTabSelecao.Tab = 1
				mskCdTipoDocto.SetFocus()
				Exit Sub
			End If
			
			glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao FROM UnidadeGestora "
			glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, ssnpPreparedQuery) Then
				Exit Sub
			End If
			
			If ssnpPreparedQuery.EOF = True Then
				supSMsgBox("Unidade Gestora não cadastrada!", 48)
				ssnpPreparedQuery.Close()
				SSTabSelecao.Tab = 1
				supVoltaCampo(mskcdUG)
				Exit Sub
			End If
			
			' For institution type 1, the unit must have idFormaContabilizacao equal to 1.
			If glbTipoInstituicao = 1 And ssnpPreparedQuery("idFormaContabilizacao").Value <> 1 Then
				supSMsgBox("Unidade Gestora com contabilização descentralizada!", 48)
				ssnpPreparedQuery.Close()
				SSTabSelecao.Tab = 1
				supVoltaCampo(mskcdUG)
				Exit Sub
			End If
			
			mskcdUG.Description = ssnpPreparedQuery("dsUnidadeGestora").Value
			ssnpPreparedQuery.Close()
			
			mskcdUG.Enabled = False
			
			' The permission check runs after the description is filled and the field is locked; a
			' user with 9999, or the special entry system, skips it.
			If SISTEMA_ENTRADA <> "IAcetil" Then
				If glbPermissaoUG <> 9999 Then
					If Val(mskcdUG.Text) <> glbPermissaoUG Then
						supSMsgBox("Unidade Gestora não autorizada para este usuário!", 48)
						SSTabSelecao.Tab = 1
						supVoltaCampo(mskcdUG)
						Exit Sub
					End If
				End If
			End If
			
			' On success, page 1 becomes active and focus moves to the legal-basis field.
			SSTabSelecao.Tab = 1
			SSPanPagina1.Enabled = True
			SSPanPagina0.Enabled = False
			supVoltaCampo(msknrFundamentoLegal)
		End If
	End Sub

    Private Sub mskDtReferencia_ButtonClick() Handles mskdtReferencia.ButtonClick
		
		' The calendar starts at the movement date and opens beside the field. When the computed
		' left edge exceeds Screen6.Height, it is moved 2655 units to the left.
		glbDtCalendario = glbDtMovimento
		glbTopCalendario = mskdtReferencia.Top + Me.Top + 1350
		glbLeftCalendario = mskdtReferencia.Left + mskdtReferencia.Width + Me.Left + 100
		If glbLeftCalendario > Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
		CPGeral.frmCalendario.Show(VBRUN.FormShowConstants.vbModal, Nothing)
		
		' The returned value is written back only if it is a valid date, so a cancelled calendar
		' leaves the field unchanged.
		If IsDate6(glbDtCalendario) Then
            mskdtReferencia.Text = glbDtCalendario
        End If
	End Sub
	
	
End Class
