' Edits and extinguishes project/activity rows (PPAProjetoAtividade) and validates their product
' and action codes on the form. SubAlterar and SubExtinguir share one pattern: open a transaction,
' lock for multi-user access, build SQL in the shared glbSQL string from the form's key fields,
' and run each statement through supCreateRecordset. Both then write a log entry with funIncluiLog
' and commit only if that succeeds; otherwise control reaches the error label, which rolls back.
' The lookup handlers pass values to and from the shared lookup routines through glbItemSelect and
' glbWhere, then send TAB so the field's Leave handler checks the chosen code.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Saves the edited row identified by plan, version, destino, action and subproject, and sets
    ''' glfAlteraProduto when the product differs from what is stored so related rows can be updated
    ''' through subAtualizaProjAtividade.
    ''' </summary>
    Private Sub SubAlterar()
        Dim vrs As DAORecordset
        
        ' GetInputState is nonzero when mouse or keyboard input is queued, so pending UI events
        ' are processed before the transaction starts.
        If GetInputState() <> 0 Then
            VB6Methods.DoEvents6()
        End If

        ' Without a version number nothing is done: no transaction, no message, and the form is
        ' not cleared.
        If supCampoPreenchido(mskNrVersao) Then
            ' From here any runtime error jumps to Erro_Alterar, which rolls back whatever part of
            ' the transaction has already run.
            On Error GoTo Erro_Alterar
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Iniciar a transação
            sugBeginTrans()
            ' Trava todas as tabelas para Acesso Multi-Usuário
            SugBloqueiaAcessoMultiUsuario()
            ' Atualiza informações referentes ao Projeto Atividade da nova edição
            glfAlteraProduto = False
            ' Val turns empty or non-numeric text into 0, so a blank subproject field matches rows
            ' stored with subproject 0.
            glbSQL = " SELECT * FROM PPAProjetoAtividade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrs) Then
                GoTo Erro_Alterar
            End If
            If Not vrs.EOF Then
                ' A Null stored product counts as 0; for example, a stored Null with "15" typed
                ' gives 0 <> 15, so the product-change flag is set.
                If If(IsNull(vrs("cdProduto").Value), 0, vrs("cdProduto").Value) <> Val(mskcdProduto.Text) Then
                    glfAlteraProduto = True
                End If
                glbSQL = "UPDATE PPAProjetoAtividade SET "
                glbSQL = glbSQL & " dsProjetoAtividade = " & Chr(34) & supDuplicaAspas(txtdsProjAtividade.Text) & Chr(34)
                glbSQL = glbSQL & ", DsObjetivo = " & Chr(34) & supDuplicaAspas(txtdsObjetivo.Text) & Chr(34)
                glbSQL = glbSQL & ", cdProduto = " & Val(mskcdProduto.Text)
                ' The situation code is the combo's zero-based ListIndex, so the order of the
                ' combo items defines the stored codes.
                glbSQL = glbSQL & ", inSituacao = " & cboSituacao.ListIndex
                ' The legal-basis fields are reset to zero on every edit, whatever they held
                ' before.
                glbSQL = glbSQL & ", nrFundamentoLegal = " & Chr(34) & supDuplicaAspas(0) & Chr(34)
                glbSQL = glbSQL & ", idFundamentoLegal = " & Val(0)
                ' Only rows marked "O" are switched to "A"; any other operation marker is left as
                ' it was.
                If vrs("idOperacao").Value = "O" Then
                    glbSQL = glbSQL & ", IdOperacao = " & Chr(34) & supDuplicaAspas("A") & Chr(34)
                End If
                ' The detail text is written only for the new plan format; otherwise dsDetAcao
                ' keeps its stored value.
                If glfNovoPPA Then
                    glbSQL = glbSQL & ", dsDetAcao = " & Chr(34) & supDuplicaAspas(txtdsDetalhamento.Text) & Chr(34)
                End If
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                ' Fecha o recordset
                vrs.Close()
                ' Called without a recordset argument, supCreateRecordset runs the UPDATE as a
                ' statement; a False return is treated as failure.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo Erro_Alterar
                End If
            End If
            
            ' The definition table is checked only when the main row showed no product change, and
            ' it is keyed without the subproject code, so any subproject of the action can set the
            ' flag.
            If Not glfAlteraProduto Then
                glbSQL = " SELECT * FROM PPADefinicaoProjAtividade"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrs) Then
                    GoTo Erro_Alterar
                End If
                If Not vrs.EOF Then
                    If If(IsNull(vrs("cdProduto").Value), 0, vrs("cdProduto").Value) <> Val(mskcdProduto.Text) Then
                        glfAlteraProduto = True
                    End If
                End If
            End If
            
            ' Related records are updated only when the product differs in either table.
            If glfAlteraProduto Then
                subAtualizaProjAtividade()
            End If
            
            glbFuncao = Caption
            ' The product code is appended to the existing glbServico text rather than replacing
            ' it.
            glbServico = glbServico & ": código " & mskcdProduto.Text
            ' Commit depends on the log write: if funIncluiLog returns False, execution falls
            ' through to Erro_Alterar and the whole edit is rolled back.
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                sugCommitTrans()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Limpar todas as variáveis/objetos do form
                supLimpaForm(Me)
                Exit Sub
            End If
' Reached by runtime errors, failed statements or a failed log write; each of these rolls back,
' shows the system message and clears the form.
Erro_Alterar:
            sugRollback()
            sugTrataMensagensSistema()
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Extinguishes an action: it removes any earlier row already marked 'E' for the key, marks the
    ''' current row 'E', closes open manager assignments, then logs and commits as one transaction.
    ''' </summary>
    Private Sub SubExtinguir()
        Dim vrs As DAORecordset

        If GetInputState() <> 0 Then
            VB6Methods.DoEvents6()
        End If

        If supCampoPreenchido(mskNrVersao) Then
            ' Any error from here rolls back the delete and updates done so far.
            On Error GoTo Erro_Extinguir
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Iniciar a transação
            sugBeginTrans()
            ' Trava todas as tabelas para Acesso Multi-Usuário
            SugBloqueiaAcessoMultiUsuario()
            glbSQL = " SELECT * FROM PPAProjetoAtividade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            ' When the subproject field is hidden, the row is addressed with subproject 0; the
            ' same rule is repeated in every later statement on this table.
            If mskcdSubProjeto.Visible Then
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            Else
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
            End If
            glbSQL = glbSQL & " AND idOperacao = 'E'"
            
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrs) Then
                GoTo Erro_Extinguir
            End If
            If Not vrs.EOF Then
                ' The delete runs before the update below so that marking the current row 'E' does
                ' not leave it beside an older 'E' row with the same key.
                glbSQL = "Delete from PPAProjetoAtividade "
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                If mskcdSubProjeto.Visible Then
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                Else
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
                End If
                glbSQL = glbSQL & " AND idOperacao = 'E'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo Erro_Extinguir
                End If
            End If
            ' Closed whether or not a row was found, because vrs is reused for the next query.
            vrs.Close()

            ' Atualiza informações da nova edição
            glbSQL = "SELECT * FROM PPAProjetoAtividade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            If mskcdSubProjeto.Visible Then
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            Else
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
            End If
            
            ' Selects the live row, meaning any operation marker other than 'E'.
            glbSQL = glbSQL & " AND idOperacao <> 'E'"
            
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrs) Then
                GoTo Erro_Extinguir
            End If
            If Not vrs.EOF Then
                glbSQL = "UPDATE PPAProjetoAtividade SET "
                ' The legal-basis fields are zeroed in the same statement that sets the marker to
                ' 'E'.
                glbSQL = glbSQL & " nrFundamentoLegal = '0', "
                glbSQL = glbSQL & " idFundamentoLegal = 0 , "
                glbSQL = glbSQL & " IdOperacao  = 'E'"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                If mskcdSubProjeto.Visible Then
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                Else
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
                End If
                
                glbSQL = glbSQL & " AND idOperacao <> 'E'"
                ' The select recordset is closed before the UPDATE runs against the same row.
                vrs.Close()
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo Erro_Extinguir
                End If
            End If

            ' Atualiza informações para a Tabela GerentesProjAtividades
            glbSQL = "SELECT * FROM PPAGerenteProjetoAtividade "
            ' Manager assignments are keyed by plan, destino and action only, with no version or
            ' subproject, so extinguishing affects the action's managers across those.
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            ' Only assignments with no end date are considered open.
            glbSQL = glbSQL & " AND dtFinal Is Null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vrs) Then
                GoTo Erro_Extinguir
            End If
            If Not vrs.EOF Then
                glbSQL = " Update PPAGerenteProjetoAtividade"
                ' Today's date is written as a #-delimited literal in month/day/year order, so the
                ' month comes first whatever the regional settings are.
                glbSQL = glbSQL & " Set dtFinal = #" & VB6Methods.Format6(Now, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    GoTo Erro_Extinguir
                End If
            End If
            vrs.Close()

            glbFuncao = Caption
            glbServico = glbServico & ": código " & mskcdProjAtividade.Text
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                ' supViabilizaBackup runs only on the success path, before the commit.
                supViabilizaBackup()
                sugCommitTrans()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Limpar todas as variáveis/objetos do form
                supLimpaForm(Me)
                Exit Sub
            End If
Erro_Extinguir:
            sugRollback()
            sugTrataMensagensSistema()
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Puts the button bar into save/delete mode: Grava and Exclui stay visible but disabled, and
    ''' every other listed button is hidden.
    ''' </summary>
    Private Sub subControleBotoes()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonVisible("Insere") = False
        sbbButtonBar.ButtonVisible("Extingue") = False
        sbbButtonBar.ButtonVisible("Desfaz") = False
        sbbButtonBar.ButtonVisible("Altera") = False
        sbbButtonBar.ButtonVisible("Bloqueado") = False
        sbbButtonBar.ButtonVisible("Grava") = True
        sbbButtonBar.ButtonVisible("Exclui") = True
    End Sub

    ''' <summary>
    ''' The situation combo is validated only once a product code has been entered.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave
        If mskcdProduto.Text <> "" Then
            If supValidaCampo(cboSituacao) Then
                supCampoPreenchido(cboSituacao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the report parameters from the option type or, failing that, from the form caption;
    ''' other captions leave the report parameters unchanged.
    ''' </summary>
    Private Sub Form_Activate()
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            funParametrosRelatorio("ORcetil", _
                                   701, _
                                   126, _
                                   "I", _
                                   "Rel. Cad. Ações do Governo", _
                                   "<@                                           @>" & _
                                   "<@                                                         @>" & _
                                   "            Folha: " & Chr(14) & "#### ", _
                                   "<@                                                   @>", _
                                   " ")
        Else
            If Caption = "Subação de Governo" Then
                funParametrosRelatorio("ORcetil", _
                                       701, _
                                       126, _
                                       "I", _
                                       "Rel. Cad. Sub Ações do Governo", _
                                       "<@                                           @>" & _
                                       "<@                                                         @>" & _
                                       "            Folha: " & Chr(14) & "#### ", _
                                       "<@                                                   @>", _
                                       " ")
            End If
        End If
        
        ' On the first activation in the LOA module, the version field's Leave logic runs as if
        ' the user had left that field.
        If glbModuloLOA And glfPrimeiraVez Then
            mskNrVersao_Leave()
        End If
    End Sub

    ''' <summary>
    ''' glbWhere limits the product lookup to the current version; a non-empty glbItemSelect is the
    ''' chosen code.
    ''' </summary>
    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        glbWhere = " And nrVersao = " & Val(mskNrVersao.Text)
        Call funConsultaTabela("PPAProduto", True)
        If glbItemSelect <> "" Then
            mskcdProduto.Text = glbItemSelect
            ' glbItemSelect is reset so a stale selection is not read by the next lookup.
            glbItemSelect = VB6VariantMethods.Null6
            ' TAB moves focus off the field, which fires mskcdProduto_Leave to validate the chosen
            ' code.
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
        
        ' Checks that the product exists in the current version and has not been extinguished, and
        ' shows its description and unit.
        If supValidaCampo(mskcdProduto) Then
            ' VB's Or does not short-circuit, so supCampoPreenchido is evaluated even when the
            ' text is not empty.
            If mskcdProduto.Text <> "" Or supCampoPreenchido(mskcdProduto) Then
                ' Verifica se o Produto foi cadastrado
                glbSQL = " SELECT * FROM PPAProdutos "
                glbSQL = glbSQL & "WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                glbSQL = glbSQL & " And nrVersao  = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
                glbSQL = glbSQL & " And idOperacao <> 'E'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfProjetoAtividade) Then
                    Exit Sub
                End If
                If Not snfProjetoAtividade.EOF Then
                    mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value
                    If glfNovoPPA Then
                        ' In the new plan format, when the plan starts in 2010 or later, a product
                        ' with unit code 0 is rejected; for example, a start of 2012 with
                        ' cdUnidade 0 sends focus back to the field.
                        If glbDadosPPA.DataInicial >= 2010 And snfProjetoAtividade("cdUnidade").Value = 0 Then
                            supSMsgBox("Produto sem unidade de medida cadastrada!", 48)
                            supVoltaCampo(mskcdProduto)
                            Exit Sub
                        End If
                        ' The unit label shows the unit's symbol, looked up by the product's unit
                        ' code in PPAUnidadesMedida.
                        lblUnidade.Caption = "Unidade: " & funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", "cdCodigo", snfProjetoAtividade("cdUnidade").Value, "dsSimbolo")
                    End If
                Else
                    ' An unknown or extinguished product returns focus to the field, so the user
                    ' cannot leave it with that code.
                    supSMsgBox("Produto não cadastrado!", 48)
                    supVoltaCampo(mskcdProduto)
                    Exit Sub
                End If
                snfProjetoAtividade.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A destino must be chosen before actions can be listed; without one, the destino label is
    ''' cleared and focus goes back to that field.
    ''' </summary>
    Private Sub mskcdProjAtividade_ButtonClick() Handles mskcdProjAtividade.ButtonClick
        If mskcdDestino.Text = "" Then
            supSMsgBox("Informe um Destino!", 48)
            lbldsDestino.Caption = ""
            supVoltaCampo(mskcdDestino)
        Else
            glbTituloConsulta = "Ações de Governo"
            ' glbItemSelect carries the destino into subConsultaCadastro and, on return, holds the
            ' selected action code.
            glbItemSelect = mskcdDestino.Text
            subConsultaCadastro("PPAProjetoAtividade", glfSufixoView, 0, False)
            If glbItemSelect <> "" Then
                mskcdProjAtividade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub
End Class
