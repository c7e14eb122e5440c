' Handles three actions on the external-entity form: choosing a street or a municipality through
' lookup dialogs, stepping back to the previous entity, and deleting the current entity. Lookups
' return the user's choice through glbItemSelect and supRetiraRetorno, and the handlers read these
' right after the dialog closes. Deletion first checks for dependent records. It then asks for
' confirmation, removes the entity and its related rows in one transaction and, only after commit,
' queues an eSocial S-1020 exclusion. Handlers set the mouse pointer to 11 while working and back
' to 0 afterwards.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SUConstantes
Imports GARMETIX.eSocial.Layouts.Chaves
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.Layouts

Partial Public Class clrEntidadeExterna
	Inherits SUControlador
	
	
	
	''' <summary>
	''' Opens the street lookup limited to the current country, UF and municipality. On a pick it
	''' clears the address fields, stores the code and derives the street type from
	''' posicaologradouro. It then calls ConsultaPosicao, which decides whether address and CEP stay
	''' editable.
	''' </summary>
	Public Sub mskCdLogradouro_ButtonClick()
		Dim SnpTipoLogr As DAORecordset = Nothing
		Try 
			
			VB6Methods.DoEvents6()
			VB6Methods.Screen6.MousePointer = 11
			
			' Val turns a blank or non-numeric municipality into 0, so the lookup receives "0"
			' instead of raising an error.
			ConsultaLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)))
			' An empty glbItemSelect means the dialog was cancelled, so focus returns to the
			' street field and no other field changes.
			If glbItemSelect <> "" Then
				' The old street's address details are wiped before the new code is written so
				' they cannot linger beside the new street.
				txtdsEndereco.Text = ""
				mskNrEndereco.Text = ""
				MskCdBairro.Description = ""
				mskCdCep.Text = ""
				txtdsComplemento.Text = ""
				
				mskCdLogradouro.Text = glbItemSelect
				LocLogradouroAnt = mskCdLogradouro.Text
				' GROUP BY collapses the several posicaologradouro rows one street can have into
				' distinct types, and only the first is read. If the query fails, the Finally
				' block still closes the recordset and resets the pointer.
				If Not supCreateRecordset(" SELECT A.cdtipologradouro, " & " A.nmtipologradouro," & " A.natipologradouro" & " FROM   tipologradouro AS A" & " INNER JOIN posicaologradouro AS B" & " ON B.cdtipologradouro = A.cdtipologradouro" & " Where B.cdlogradouro = " & CStr(Val(mskCdLogradouro.Text)) & " AND B.cdmunicipio = " & CStr(Val(txtCdMunicipio.Text)) & " AND B.cduf = " & CStr(loccdUFLogradouro) & " GROUP  BY A.cdtipologradouro," & " A.nmtipologradouro," & " A.natipologradouro ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma, SnpTipoLogr) Then Exit Sub
				
				If Not SnpTipoLogr.EOF Then
					mskCdTipoLogradouro.Text = SnpTipoLogr.Fields("CdTipoLogradouro").Value
					mskCdTipoLogradouro.Description = SnpTipoLogr.Fields("nmtipologradouro").Value
					mskCdTipoLogradouro.Enabled = False
				Else
					' With no type found, the code becomes "0" with a blank description. The field
					' is disabled in both branches because the type always comes from the street.
					mskCdTipoLogradouro.Text = "0"
					mskCdTipoLogradouro.Description = ""
					mskCdTipoLogradouro.Enabled = False
				End If
				
			Else
				supVoltaCampo(mskCdLogradouro)
				Exit Sub
			End If
			
			locNmLogradouro = ProcuraLogradouro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdMunicipio.Text)), mskCdLogradouro.Text)
			
			ConsultaPosicao()
			
			' If LocNrSegmento is 0 after ConsultaPosicao, focus returns to the street field.
			' Otherwise address and CEP are locked and the user continues in the complement.
			If LocNrSegmento = 0 Then 
				supVoltaCampo(mskCdLogradouro)
			Else 
				txtdsEndereco.Enabled = False
				mskCdCep.Enabled = False
				supVoltaCampo(txtdsComplemento)
			End If
			' Every early exit above skips this line, so locCodLogradouro changes only when the
			' whole selection succeeds.
			locCodLogradouro = Val(mskCdLogradouro.Text)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		Finally
			If SnpTipoLogr IsNot Nothing Then SnpTipoLogr.Close()
			VB6Methods.Screen6.MousePointer = 0
			
		End Try
	End Sub
	''' <summary>
	''' Municipality lookup: on a pick, it fills code, description, UF and country, then builds the
	''' country caption with the UF name appended.
	''' </summary>
	Public Sub txtCdMunicipio_ButtonClick()
		Try 
			VB6Methods.DoEvents6()
			VB6Methods.Screen6.MousePointer = 11
			ConsultaTabela("Municipio", "")
			If glbItemSelect <> "" Then 
				' Each supRetiraRetorno call takes the next piece of the returned selection, so
				' these four assignments must stay in this order: code, description, UF, country.
				txtCdMunicipio.Text = supRetiraRetorno
				txtCdMunicipio.Description = supRetiraRetorno
				loccdUFLogradouro = supRetiraRetorno
				loccdPaisLogradouro = supRetiraRetorno
				lblNmPais.Caption = ProcuraPais(CStr(loccdPaisLogradouro))
				' The ProcuraUF result is put into glbItemSelect so the next supRetiraRetorno
				' calls read from it. The first piece is overwritten and only the second reaches
				' the caption.
				glbItemSelect = ProcuraUF(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro))
				glbSQL = supRetiraRetorno
				glbSQL = supRetiraRetorno
				lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
				
				supVoltaCampo(mskCdLogradouro)
			Else 
				supVoltaCampo(txtCdMunicipio)
			End If
			VB6Methods.Screen6.MousePointer = 0
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
   
    ''' <summary>
    ''' Moves to the entity with the nearest lower cdEntidade. The button is disabled during the
    ''' work so repeated clicks cannot overlap.
    ''' </summary>
    Public Sub cmdEntidadeAnterior_Click()
		Try 
			
			cmdEntidadeAnterior.Enabled = False
			
			VB6Methods.Screen6.MousePointer = 11
            ' This first query only tests whether any lower code exists. EOF means the current
            ' entity is the first one, so "Fim da Tabela" is shown; a blank code gives Val 0 and
            ' looks for codes below 0.
            If Not supCreateRecordset("SELECT * FROM EntidadeExterna WHERE cdEntidade in " & " (SELECT MAX(cdEntidade) FROM EntidadeExterna WHERE CdEntidade < " & CStr(Val(mskCdEntidade.Text)) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then Exit Sub
			
			If glbSnapShot.EOF Then 
				supSMsgBox("Fim da Tabela.", vbExclamation)
				Exit Sub
			End If
			
            ' TOP 1 with descending order returns the same nearest lower entity, now joined to its
            ' street type. The row lands in SnpEntidade for the form to use.
            If Not supCreateRecordset(" SELECT TOP 1 * " & " FROM   entidadeexterna AS A" & " LEFT JOIN tipologradouro AS B" & " ON B.cdtipologradouro = A.cdtipologradouro" & " WHERE A.CdEntidade < " & CStr(Val(mskCdEntidade.Text)) & " ORDER BY A.CdEntidade Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma, SnpEntidade) Then Exit Sub
			
			If SnpEntidade.EOF Then Exit Sub
			
			mskCdEntidade.Text = SnpEntidade.Fields("cdEntidade").Value
			
			MostraDados(False)
			
			HabilitaBotoes()
			
			' A rural producer cannot use the SEFIP option, so that checkbox is locked while
			' ChkinProdutorRural is checked.
			If ChkinProdutorRural.Value = System.Windows.Forms.CheckState.Checked Then
				chkinConsideraSefip.Enabled = False
			Else
				chkinConsideraSefip.Enabled = True
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		Finally
			' The Finally block runs on every exit, so both recordsets are closed and the button
			' is re-enabled. Focus goes to the code field if it is editable, otherwise to the
			' name.
			If glbSnapShot IsNot Nothing Then glbSnapShot.Close()
			If SnpEntidade IsNot Nothing Then SnpEntidade.Close()
			
			cmdEntidadeAnterior.Enabled = True
			VB6Methods.Screen6.MousePointer = 0
			
			If mskCdEntidade.Enabled Then 
				supVoltaCampo(mskCdEntidade)
			Else 
				supVoltaCampo(txtnmEntidade)
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Returns True unless one of four reference checks finds rows or its query fails, and a pID of
	''' 0 or less skips every check. The first check with hits shows its list and stops. For
	''' example, two interns using this entity as school give "...nos Funcionários abaixo:" followed
	''' by two "matrícula/contrato - nome" lines.
	''' </summary>
	Private Function ValidaExclusaoEntidadeExterna(pID As Integer) As Boolean
		
		Dim xSQL As String = ""
		Dim xRecEstrutura As New clsContainer
		Dim xMsg As String = ""
		
		ValidaExclusaoEntidadeExterna = True
		
		If pID > 0 Then
			
			' xMsg holds the shared header, and each block appends its singular or plural phrase
			' and rows. Because a block with hits ends the function, only one list is ever shown.
			xMsg = "Entidade Externa não pode ser excluída, está referenciada" & vbCr
			
			'EntidadeExterna como Entidade Educativa
			xSQL = ""
			xSQL = xSQL & " SELECT EE.cdEntidade, EE.nmEntidade"
			xSQL = xSQL & "   FROM ENTIDADE_EXTERNA_ENT_EDUCATIVA EEEE "
			xSQL = xSQL & "  INNER JOIN ENTIDADEEXTERNA EE ON EE.ID = EEEE.ID_ENTIDADE_EXTERNA"
			xSQL = xSQL & "  WHERE EEEE.ID_ENTIDADE_EXTERNA_EDUCATIVA = " & pID
			' xRecEstrutura is reloaded for each query. A failed load is treated as a blocking
			' result, with an error message and False.
			If xRecEstrutura.LoadFromSQL(xSQL, glbDatabaseEmpresaODBC) Then
				If xRecEstrutura.Count > 0 Then
					If xRecEstrutura.Count = 1 Then
						xMsg = xMsg & "como Entidade Educativa na Entidade Externa abaixo:" & vbCr
					Else
						xMsg = xMsg & "como Entidade Educativa nas Entidades Externas abaixo:" & vbCr
					End If
					
					Do While Not xRecEstrutura.EOF
						xMsg = xMsg & vbCr & xRecEstrutura.Fields("cdEntidade").AsString & " - " & xRecEstrutura.Fields("nmEntidade").AsString
						xRecEstrutura.MoveNext()
					Loop
					
					supSMsgBox(xMsg, vbExclamation)
					ValidaExclusaoEntidadeExterna = False
					Exit Function
				End If
			Else
				supSMsgBox("Ocorreu erro na verificação com o cadastro de Entidade Externa.", vbExclamation)
				ValidaExclusaoEntidadeExterna = False
				Exit Function
			End If
			
			'EntidadeExterna como Entidade Educativa na Filial
			xSQL = ""
			xSQL = xSQL & " SELECT FI.cdFilial, FI.nmFilial"
			xSQL = xSQL & "   FROM FILIAL_ENTIDADEEDUCATIVA FEE "
			xSQL = xSQL & "  INNER JOIN FILIAL FI ON FI.cdFilial = FEE.CD_FILIAL"
			xSQL = xSQL & "  WHERE FEE.ID_ENTIDADE_EXTERNA = " & pID
			If xRecEstrutura.LoadFromSQL(xSQL, glbDatabaseEmpresaODBC) Then
				If xRecEstrutura.Count > 0 Then
					If xRecEstrutura.Count = 1 Then
						xMsg = xMsg & "como Entidade Educativa na Filial abaixo:" & vbCr
					Else
						xMsg = xMsg & "como Entidade Educativa nas Filiais abaixo:" & vbCr
					End If
					
					Do While Not xRecEstrutura.EOF
						xMsg = xMsg & vbCr & xRecEstrutura.Fields("cdFilial").AsString & " - " & xRecEstrutura.Fields("nmFilial").AsString
						xRecEstrutura.MoveNext()
					Loop
					
					supSMsgBox(xMsg, vbExclamation)
					ValidaExclusaoEntidadeExterna = False
					Exit Function
				End If
			Else
				supSMsgBox("Ocorreu erro na verificação com o cadastro de Entidade Externa.", vbExclamation)
				ValidaExclusaoEntidadeExterna = False
				Exit Function
			End If
			
			'Entidade Externa como Instituição de Ensino no Funcionário
			xSQL = ""
			xSQL = xSQL & " SELECT F.cdMatricula, F.sqContrato, P.nmPessoa "
			xSQL = xSQL & "   FROM FUNCIONARIOESTAGIO FE "
			xSQL = xSQL & "  INNER JOIN FUNCIONARIO F ON F.cdMatricula = FE.cdMatricula"
			xSQL = xSQL & "                          AND F.sqContrato = FE.sqContrato"
			xSQL = xSQL & "  INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa"
			xSQL = xSQL & "  WHERE FE.ID_ENT_EXT_INST_ENSINO = " & pID
			xSQL = xSQL & "  ORDER BY F.cdMatricula, F.sqContrato"
			If xRecEstrutura.LoadFromSQL(xSQL, glbDatabaseEmpresaODBC) Then
				If xRecEstrutura.Count > 0 Then
					If xRecEstrutura.Count = 1 Then
						xMsg = xMsg & "como Instituição de Ensino no Funcionário abaixo:" & vbCr
					Else
						xMsg = xMsg & "como Instituição de Ensino nos Funcionários abaixo:" & vbCr
					End If
					
					Do While Not xRecEstrutura.EOF
						xMsg = xMsg & vbCr & xRecEstrutura.Fields("cdMatricula").AsString & "/" & xRecEstrutura.Fields("sqContrato").AsString & " - " & xRecEstrutura.Fields("nmPessoa").AsString
						xRecEstrutura.MoveNext()
					Loop
					
					supSMsgBox(xMsg, vbExclamation)
					ValidaExclusaoEntidadeExterna = False
					Exit Function
				End If
			Else
				supSMsgBox("Ocorreu erro na verificação com o cadastro de Funcionário.", vbExclamation)
				ValidaExclusaoEntidadeExterna = False
				Exit Function
			End If
			
			'Entidade Externa como Agente de Integração no Funcionário
			xSQL = ""
			xSQL = xSQL & " SELECT F.cdMatricula, F.sqContrato, P.nmPessoa "
			xSQL = xSQL & "   FROM FUNCIONARIOESTAGIO FE "
			xSQL = xSQL & "  INNER JOIN FUNCIONARIO F ON F.cdMatricula = FE.cdMatricula"
			xSQL = xSQL & "                          AND F.sqContrato = FE.sqContrato"
			xSQL = xSQL & "  INNER JOIN PESSOA P ON P.cdPessoa = F.cdPessoa"
			xSQL = xSQL & "  WHERE FE.ID_ENT_EXT_AGENTE_INTEGR = " & pID
			xSQL = xSQL & "  ORDER BY F.cdMatricula, F.sqContrato"
			' This last block has no Exit Function but reaches the end anyway, so it gives the
			' same result as the others.
			If xRecEstrutura.LoadFromSQL(xSQL, glbDatabaseEmpresaODBC) Then
				If xRecEstrutura.Count > 0 Then
					If xRecEstrutura.Count = 1 Then
						xMsg = xMsg & "como Agente de Integração no Funcionário abaixo:" & vbCr
					Else
						xMsg = xMsg & "como Agente de Integração nos Funcionários abaixo:" & vbCr
					End If
					
					Do While Not xRecEstrutura.EOF
						xMsg = xMsg & vbCr & xRecEstrutura.Fields("cdMatricula").AsString & "/" & xRecEstrutura.Fields("sqContrato").AsString & " - " & xRecEstrutura.Fields("nmPessoa").AsString
						xRecEstrutura.MoveNext()
					Loop
					
					supSMsgBox(xMsg, vbExclamation)
					ValidaExclusaoEntidadeExterna = False
				End If
			Else
				supSMsgBox("Ocorreu erro na verificação com o cadastro de Funcionário.", vbExclamation)
				ValidaExclusaoEntidadeExterna = False
			End If
			
		End If
		
	End Function
	
	
	''' <summary>
	''' Delete handler. It checks cession history, linked contests and the references in
	''' ValidaExclusaoEntidadeExterna, asks for confirmation, then deletes.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()

		Try 

			VB6Methods.Screen6.MousePointer = 11
			
			'Verifica se existe movimento nas tabelas 
			If Existe("HistoricoCedencia") Then
                supSMsgBox("Existem funcionários nesta Entidade.", vbExclamation)
				VB6Methods.Screen6.MousePointer = 0
				Exit Sub
            End If
            If ExisteConcurso("CONC_CONCURSO") Then
                supSMsgBox("Existe concurso vinculado nesta Entidade.", vbExclamation)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
			
			If Not ValidaExclusaoEntidadeExterna(glfID_EntidadeExterna) Then
				supRollback()
				Exit Sub
			End If
			
			Dim ResultMsg As Short
            
			' Entities with payments get a specific yes/no question. Others get the generic
			' supConfirmaExclusao, whose Short result is treated as True when nonzero.
			If Not supCreateRecordset("SELECT * FROM EntidadeExternaPagamento WHERE cdEntidade = " & CStr(Val(mskCdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma) Then Exit Sub
			
			If Not glbSnapShot.EOF Then 
				If VB6Methods.MsgBox6("M0002 - A Entidade (" & (Val(mskCdEntidade.Text) & ") possui pagamentos. Confirma Exclusão?"),  Microsoft.VisualBasic.MsgBoxStyle.Question + Microsoft.VisualBasic.MsgBoxStyle.YesNo,  "Questionamento") = MsgBoxResult.Yes Then
					' -1 is the Short value of True, so the later If ResultMsg test passes.
					ResultMsg = - 1
				Else
					ResultMsg = 0
				End If
			Else 
                ResultMsg = supConfirmaExclusao()
			End If
			
			glbSnapShot.Close()
			
			' LocInclui = 0 means a stored record is loaded. Otherwise there is nothing to delete
			' and a message is shown.
			If LocInclui = 0 Then 
				If ResultMsg Then 
					If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
					
					Try 
						' Every delete runs in one transaction, and any failed step rolls back and
						' exits. An exception rolls back and is rethrown to the outer Catch, which
						' reports it.
						supBeginTrans()
						
						' Educational-entity links are keyed by the entity's ID, while the entity,
						' payment and contract rows are keyed by cdEntidade.
						If Not supCreateRecordset("DELETE FROM ENTIDADE_EXTERNA_ENT_EDUCATIVA WHERE ID_ENTIDADE_EXTERNA = " & glfID_EntidadeExterna, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpUpdatable, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						
						If Not supCreateRecordset("DELETE fROM EntidadeExterna WHERE cdEntidade = " & CStr(Val(mskCdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpUpdatable, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						
						If Not supCreateRecordset("DELETE FROM EntidadeExternaPagamento WHERE cdEntidade = " & CStr(Val(mskCdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpUpdatable, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						
						If Not supCreateRecordset("DELETE FROM EntidadeExternaContrato WHERE cdEntidade = " & CStr(Val(mskCdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpUpdatable, glbPlataforma) Then
							supRollback()
							Exit Sub
						End If
						
						' InstalacaoFPAS rows are removed only when the entity's inscription
						' differs from glbNrInscricao.
						If msknrInscricao.Text <> glbNrInscricao Then 
							If Not supCreateRecordset("DELETE FROM InstalacaoFPAS WHERE nrInscricao = " & CStr(Val(msknrInscricao.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpUpdatable, glbPlataforma) Then
								supRollback()
								Exit Sub
							End If
						End If
						
						locParametrosTCE.FieldByName("ID").Value = Val(glfID_EntidadeExterna)
						
						' The TCE trigger exclusion runs inside the same transaction, so if it
						' fails, all the deletes above are undone.
						If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then
							supRollback()
							Exit Sub
						End If
						
						supLogAtualizacao(sbbButtonBar.Menu, "EXC ENTIDADEEXTERNA-cdEntidade:" & mskCdEntidade.Text & " Inscrição: " & msknrInscricao.Text)
						
						supCommitTrans()
					Catch ex As Exception
						supRollback()
						Throw 
					End Try
					
					' The eSocial exclusion runs after commit, so a queue error cannot undo the
					' delete. Errors are shown inside EnviarExParaFilaEsocial_S1020 and do not
					' reach this handler.
					Call EnviarExParaFilaEsocial_S1020(CInt(mskCdEntidade.Text), msknrInscricao.Text)
					
				End If
			Else 
				supSMsgBox("Registro não existe para exclusão.", vbExclamation)
				Exit Sub
			End If
			' The form is cleared only on the full path; every Exit Sub above leaves it as it was.
			supLimpaForm(Form)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = 0

		End Try
	End Sub
	
	''' <summary>
	''' Builds an S-1020 exclusion key from the entity code and the inscription, which is passed as
	''' pcodLotacao, with an empty first argument and date 1/1/1900, and sends it. Failures are
	''' shown in a message box and not rethrown.
	''' </summary>
	Private Sub EnviarExParaFilaEsocial_S1020(pcdEntidade As Integer, pcodLotacao As String)
		
		Dim xeSocial As New clseSocialLayoutS1020
		Dim xS1020 As New ChaveS1020
		
		Try 
			xS1020 = xeSocial.ObterChave(TipoGeracao.Exclusao, "", CStr(pcdEntidade), pcodLotacao, #1/1/1900#)
			xeSocial.Excluir(xS1020)
			
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
		End Try
		
	End Sub
    ''' <summary>
    ''' parTabela fills the FROM clause, but the join names CONC_CONCURSO directly, so only that
    ''' table works. The result is -1 when rows exist and 0 when none exist or the query fails.
    ''' SnpEntidade is closed only when the query ran.
    ''' </summary>
    Private Function ExisteConcurso(ByVal parTabela) As Short
        If supCreateRecordset("SELECT id_entidadeexterna FROM " & parTabela & " INNER JOIN ENTIDADEEXTERNA ON ENTIDADEEXTERNA.ID = CONC_CONCURSO.ID_ENTIDADEEXTERNA" & " WHERE cdEntidade = " & CStr(Val(mskCdEntidade.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapshot, glbPlataforma, SnpEntidade) Then
            ExisteConcurso = Not SnpEntidade.EOF
            SnpEntidade.Close()
        End If
    End Function
End Class
