' Loads and browses PPA project/activity records. When the user leaves the project/activity or
' subproject code fields, the code queries PPAProjetoAtividade by PPA key, version, destination,
' action and subproject, and fills the form from the row it finds. Each row's idOperacao ("I",
' "A", "O" or "E") sets the lblOperacao caption through funBuscaOperacao and the toolbar layout
' through funControleBotoes; glfStatusPPA decides which of these paths runs. Every query is built
' in the shared glbSQL string. funBuscaOperacao always runs before funControleBotoes, so the later
' call can override its button changes. A spin control steps the destination code down and
' relabels it.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Turns an idOperacao code into the caption for lblOperacao and adjusts toolbar buttons as it
    ''' does so. "A", "I", "O" and "E" give the changed, included, initial and extinguished
    ''' captions. Any other code leaves the String result unset, so the caller receives Nothing.
    ''' </summary>
    Private Function funBuscaOperacao(ByVal parOperacao As String) As String

        Try
            ' Every code except "O", including unknown codes and an empty string, makes Desfaz
            ' visible.
            If Not parOperacao = "O" Then
                sbbButtonBar.ButtonVisible("Desfaz") = True
            End If

            Select Case parOperacao
                Case "A"
                    funBuscaOperacao = "Registro Alterado"
                Case "I"
                    funBuscaOperacao = "Registro Incluído"
                Case "O"
                    funBuscaOperacao = "Registro Inicial"
                Case "E"
                    funBuscaOperacao = "Registro Extinto"
                    ' An extinguished record can no longer be extinguished or changed from here;
                    ' only Desfaz stays enabled.
                    sbbButtonBar.ButtonEnabled("Extingue") = False
                    sbbButtonBar.ButtonEnabled("Altera") = False
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
            End Select
        Catch ex As Exception
            ' On any error the translated message is shown and the function returns without a
            ' caption value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Runs when focus leaves the project/activity code. It reads the action's head row, the one
    ''' with cdSubprojetoSubatividade = 0, for the current PPA, version and destination. It then
    ''' fills the form and toolbar, and after a successful read it locks the code and destination
    ''' fields.
    ''' </summary>
    Private Sub mskcdProjAtividade_Leave() Handles mskcdProjAtividade.Leave
        If supValidaCampo(mskcdProjAtividade) Then
            ' Se o Cód Projeto/Atividade estiver preenchido:
            If supCampoPreenchido(mskcdProjAtividade) Then
                mskcdProjAtividade.Text = mskcdProjAtividade.Text
                ' Cleared first so that, when no row matches, glfOperacaoRegistro stays empty
                ' instead of keeping the previous record's operation.
                glfOperacaoRegistro = ""
                glbSQL = " SELECT * FROM PPAProjetoAtividade "
                ' Numeric fields pass through Val before CStr, so blank or partly numeric text
                ' still yields a number: Val("") gives 0 and Val("12a") gives 12.
                glbSQL = glbSQL + "WHERE cdChavePrimaria = " + CStr(glbDadosPPA.cdPPA)
                glbSQL = glbSQL + " And nrVersao  = " + CStr(Val(mskNrVersao.Text))
                glbSQL = glbSQL + " AND cdDestino = " + CStr(Val(mskcdDestino.Text))
                glbSQL = glbSQL + " And cdProjetoAtividade = " + CStr(Val(mskcdProjAtividade.Text))
                glbSQL = glbSQL + " And cdSubprojetoSubatividade = 0"

                ' If the query fails, the handler exits with the form unchanged and both key
                ' fields still enabled.
                If Not supCreateRecordset(glbSQL, 0, _
                                      glbDataBasePA, _
                                      glbDataBasePAODBC, _
                                      TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, _
                                      snfProjetoAtividade) Then
                    Exit Sub
                Else
                    ' In "ProjetoAtividade" mode a missing row is treated as a new record. In any
                    ' other mode the action must already exist, as the Else branch enforces.
                    If txtTipoOpcao.Text = "ProjetoAtividade" Then

                        If Not snfProjetoAtividade.EOF Then
                            sbbButtonBar.ButtonEnabled("Exclui") = True
                            txtdsProjAtividade.Text = snfProjetoAtividade!dsProjetoAtividade.Value

                            '############### PR - INICIO - DEVE SER USADO APENAS PARA A PREFEITURA DO PARANÁ
                            If (glbUFPrefeitura = "PR" And Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2004) Then
                                ' The stored code is mapped onto the combo's list: 0 selects index
                                ' 0, 1 selects index 1, and 2 also selects index 1.
                                If snfProjetoAtividade!cdvinculacao.Value = 2 Then
                                    cboVinculadoFundef.ListIndex = snfProjetoAtividade!cdvinculacao.Value - 1
                                Else
                                    cboVinculadoFundef.ListIndex = snfProjetoAtividade!cdvinculacao.Value
                                End If
                            End If
                            '############### PR - FIM

                        End If

                        ' This second EOF test splits found rows from new ones. A found row sets
                        ' buttons from its idOperacao and glfStatusPPA; a missing row gets the
                        ' insert rules.
                        If Not snfProjetoAtividade.EOF Then
                            lblOperacao.Caption = funBuscaOperacao(snfProjetoAtividade!idOperacao.Value)

                            'Acerto
                            If (glfStatusPPA = "Alterando PPA") Or ((glfStatusPPA = "Revisando PPA") And (Val(mskNrVersao.Text) > 1)) Then
                                ' The stored operation decides the layout only while a PPA is
                                ' being changed, or revised beyond version 1. A revision at
                                ' version 1 falls through to the generic Else branch.
                                funControleBotoes(snfProjetoAtividade!idOperacao.Value)
                            ElseIf glfStatusPPA = "PPA Aprovado" Then
                                subControleBotoes()
                                sbbButtonBar.ButtonVisible("Bloqueado") = True
                            Else
                                ' Any other status, such as elaboration or revision of version 1,
                                ' leaves the record saveable and deletable, with Desfaz hidden.
                                sbbButtonBar.ButtonVisible("Desfaz") = False
                                sbbButtonBar.ButtonEnabled("Grava") = True
                                sbbButtonBar.ButtonEnabled("Exclui") = True
                            End If

                            txtdsProjAtividade.Text = snfProjetoAtividade!dsProjetoAtividade.Value

                            ' A null objective is shown as a single space.
                            txtdsObjetivo.Text = IIf(IsNull(snfProjetoAtividade!dsObjetivo.Value), " ", snfProjetoAtividade!dsObjetivo.Value)
                            mskcdProduto.Text = snfProjetoAtividade!cdProduto.Value
                            If Val(mskcdProduto.Text) <> 0 Then
                                ' The description is found by a composite key. The field names and
                                ' the values are each joined with "@" in the same order; for
                                ' product 5, PPA 12 and version 3 the values read "5@12@3". A
                                ' product code of 0 skips the lookup.
                                mskcdProduto.Description = funBuscaDescricaoPadrao( _
                                glbDataBasePA, _
                                glbDataBasePAODBC, _
                                "PPAProdutos", _
                                "cdProduto@cdChavePrimaria@nrVersao", _
                                mskcdProduto.Text & "@" & glbDadosPPA.cdPPA & "@" & mskNrVersao.Text, _
                                "dsProduto")
                            End If
                            ' When glfNovoPPA is set, the unit takes two lookups: the product's
                            ' cdUnidade from PPAProdutos, then that unit's dsSimbolo from
                            ' PPAUnidadesMedida.
                            If glfNovoPPA Then
                                txtdsDetalhamento.Text = IIf(IsNull(snfProjetoAtividade!dsDetAcao.Value), " ", snfProjetoAtividade!dsDetAcao.Value)
                                Dim cdUnidadeMedida As Short
                                cdUnidadeMedida = Val(funBuscaDescricaoPadrao( _
                                               glbDataBasePA, _
                                               glbDataBasePAODBC, _
                                               "PPAProdutos", _
                                               "cdProduto@cdChavePrimaria@nrVersao", _
                                               mskcdProduto.Text & "@" & glbDadosPPA.cdPPA & "@" & mskNrVersao.Text, _
                                               "cdUnidade"))
                                ' Val of an empty or non-numeric lookup result is 0, so a product
                                ' with no unit leaves lblUnidade untouched.
                                If cdUnidadeMedida > 0 Then
                                    lblUnidade.Caption = "Unidade: " & funBuscaDescricaoPadrao( _
                                                          glbDataBasePA, _
                                                          glbDataBasePAODBC, _
                                                   "PPAUnidadesMedida", _
                                                   "cdCodigo", _
                                                   cdUnidadeMedida, _
                                                   "dsSimbolo")
                                End If
                            End If
                            ' A null situation maps to ListIndex -1, which leaves the combo with
                            ' no selection.
                            cboSituacao.ListIndex = IIf(IsNull(snfProjetoAtividade!inSituacao.Value), -1, snfProjetoAtividade!inSituacao.Value)
                        Else

                            'Acerto
                            If glfStatusPPA = "PPA Aprovado" Then
                                ' For a missing row, an approved PPA allows neither save nor
                                ' delete, and a PPA in elaboration allows save only. Any other
                                ' status gets the insert layout from funControleBotoes("").
                                sbbButtonBar.ButtonEnabled("Exclui") = False
                                sbbButtonBar.ButtonEnabled("Grava") = False
                            ElseIf glfStatusPPA = "Elaborando PPA" Then
                                sbbButtonBar.ButtonEnabled("Exclui") = False
                                sbbButtonBar.ButtonEnabled("Grava") = True
                            Else
                                funControleBotoes("")
                            End If

                        End If
                    Else
                        ' Outside "ProjetoAtividade" mode the action must exist. If it does not,
                        ' the user is warned, the recordset is closed and the field goes to
                        ' supVoltaCampo, leaving it enabled for another code.
                        If snfProjetoAtividade.EOF Then
                            supSMsgBox("M1032 - Projeto/Atividade não cadastrado!", vbExclamation)
                            snfProjetoAtividade.Close()
                            supVoltaCampo(mskcdProjAtividade)
                            Exit Sub
                        End If
                        ' In this mode only the description label and the product code are copied
                        ' from the row.
                        lbldaProjAtividade.Caption = snfProjetoAtividade!dsProjetoAtividade.Value
                        mskcdProduto.Text = snfProjetoAtividade!cdProduto.Value
                    End If

                    If Not snfProjetoAtividade.EOF Then
                        ' The row's operation code is kept in glfOperacaoRegistro; the value stays
                        ' empty when no row matched.
                        glfOperacaoRegistro = snfProjetoAtividade!idOperacao.Value
                    End If

                    snfProjetoAtividade.Close()

                    ' Locking both fields after a successful read keeps the key of the loaded
                    ' record fixed.
                    mskcdProjAtividade.Enabled = False
                    mskcdDestino.Enabled = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the toolbar for a record whose operation is parOperacao. Returns True when done, or
    ''' False if a query fails or an exception occurs. Before choosing the layout it computes
    ''' continua, which decides whether Desfaz is offered for changed ("A") and extinguished ("E")
    ''' records.
    ''' </summary>
    Private Function funControleBotoes(ByVal parOperacao As String) As Boolean
        Dim snfPPAProjetoAtividade As DAORecordset
        Dim snfPPAProduto As DAORecordset
        Dim continua As Boolean

        Try
            funControleBotoes = False
            continua = True

            ' In "ProjetoAtividade" mode, any subproject of this action that is not extinguished
            ' sets continua to False, which removes Desfaz.
            If txtTipoOpcao.Text = "ProjetoAtividade" Then
                'SQL para testar se a ação foi incluída
                glbSQL = "Select * from PPAProjetoAtividade"
                glbSQL = glbSQL + " Where cdChavePrimaria = " + CStr(glbDadosPPA.cdPPA)
                glbSQL = glbSQL + " AND nrVersao = " + CStr(Val(mskNrVersao.Text))
                glbSQL = glbSQL + " AND cdDestino = " + CStr(Val(mskcdDestino.Text))
                glbSQL = glbSQL + " AND cdProjetoAtividade = " + CStr(Val(mskcdProjAtividade.Text))
                glbSQL = glbSQL + " AND cdSubprojetoSubatividade <> 0"
                glbSQL = glbSQL + " AND idOperacao <> 'E'"

                If Not supCreateRecordset(glbSQL, 0, _
                                         glbDataBasePA, _
                                         glbDataBasePAODBC, _
                                         TipoRecordset.dbOpenSnapshot, _
                                         glbPlataforma, _
                                         snfPPAProjetoAtividade) Then
                    ' On a failed query the mouse pointer is reset to default and the function
                    ' returns False without touching the toolbar.
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                If Not snfPPAProjetoAtividade.EOF Then
                    continua = False
                End If

                snfPPAProjetoAtividade.Close()
            End If

            'SQL para obter o cod do Produto
            glbSQL = "Select cdProduto from PPAProjetoAtividade"
            glbSQL = glbSQL + " Where cdChavePrimaria = " + CStr(glbDadosPPA.cdPPA)
            ' The product is read from the previous version: nrVersao 3 reads version 2, and
            ' version 1 reads version 0. The subproject code comes from mskcdSubProjeto, so a
            ' blank field selects the head row (0).
            glbSQL = glbSQL + " And nrVersao = " + CStr(Val(mskNrVersao.Text) - 1)
            glbSQL = glbSQL + " And cdDestino = " + CStr(Val(mskcdDestino.Text))
            glbSQL = glbSQL + " And cdProjetoAtividade = " + CStr(Val(mskcdProjAtividade.Text))
            glbSQL = glbSQL + " And cdSubProjetoSubAtividade = " + CStr(Val(mskcdSubProjeto.Text))

            If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBasePA, _
                                  glbDataBasePAODBC, _
                                  TipoRecordset.dbOpenSnapshot, _
                                  glbPlataforma, _
                                  snfPPAProduto) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            ' If that earlier product is marked extinguished ('E') in the current version, Desfaz
            ' is also withheld.
            If Not snfPPAProduto.EOF Then
                'SQL para testar se a produto foi incluída
                glbSQL = "Select idOperacao from PPAProdutos"
                glbSQL = glbSQL + " Where cdChavePrimaria = " + CStr(glbDadosPPA.cdPPA)
                glbSQL = glbSQL + " And nrVersao = " + CStr(Val(mskNrVersao.Text))
                ' Uses & because cdProduto is taken directly from the recordset field rather than
                ' converted with CStr.
                glbSQL = glbSQL & " And cdProduto = " & snfPPAProduto!cdProduto.Value
                glbSQL = glbSQL + " And idOperacao = 'E'"

                If Not supCreateRecordset(glbSQL, 0, _
                               glbDataBasePA, _
                               glbDataBasePAODBC, _
                               TipoRecordset.dbOpenSnapshot, _
                               glbPlataforma, _
                               snfProduto) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                If Not snfProduto.EOF Then
                    continua = False
                End If

                snfProduto.Close()

            End If

            snfPPAProduto.Close()

            ' Layouts by operation: "I" offers save and undo, "A" offers change, and "E" offers
            ' none of the editing buttons. "O" offers change and extinguish, and anything else,
            ' including "", offers insert only. In every case Limpa is shown and enabled and
            ' Bloqueado is hidden.
            Select Case parOperacao
                Case "I"
                    sbbButtonBar.ButtonVisible("Grava") = True
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                Case "A"
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True

                    ' Desfaz appears only when continua is still True, meaning no live subproject
                    ' and no extinguished earlier product was found.
                    If continua = False Then
                        sbbButtonBar.ButtonVisible("Desfaz") = False
                        sbbButtonBar.ButtonEnabled("Desfaz") = False
                    Else
                        sbbButtonBar.ButtonVisible("Desfaz") = True
                        sbbButtonBar.ButtonEnabled("Desfaz") = True
                    End If

                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                Case "E"
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True

                    ' Same undo rule as for "A": the subproject and product checks above decide
                    ' whether an extinguished record can be restored.
                    If continua = False Then
                        sbbButtonBar.ButtonVisible("Desfaz") = False
                        sbbButtonBar.ButtonEnabled("Desfaz") = False
                    Else
                        sbbButtonBar.ButtonVisible("Desfaz") = True
                        sbbButtonBar.ButtonEnabled("Desfaz") = True
                    End If

                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                Case "O"
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = True
                    sbbButtonBar.ButtonVisible("Extingue") = True
                    sbbButtonBar.ButtonEnabled("Extingue") = True
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonVisible("Bloqueado") = False
                Case Else
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                    sbbButtonBar.ButtonVisible("Insere") = True
                    sbbButtonBar.ButtonEnabled("Insere") = True
                    sbbButtonBar.ButtonVisible("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = False
                    sbbButtonBar.ButtonVisible("Limpa") = True
                    sbbButtonBar.ButtonEnabled("Limpa") = True
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonVisible("Bloqueado") = False

            End Select

            ' Reached only when every query and button update succeeded.
            funControleBotoes = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Runs when focus leaves the subproject code. It requires glbPortaria42 = 2 or a filled
    ''' destination, then reads the exact action and subproject row and applies the same status
    ''' rules as the project/activity handler. Unlike that handler, it does not load product, unit
    ''' or situation, and it does not set glfOperacaoRegistro.
    ''' </summary>
    Private Sub mskcdSubProjeto_Leave() Handles mskcdSubProjeto.Leave
        If supValidaCampo(mskcdSubProjeto) AndAlso supCampoPreenchido(mskcdSubProjeto) Then

            If glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino) Then

                'Se o campo mskcdSubprojeto estiver preenchido:
                If supCampoPreenchido(mskcdSubProjeto) Then

                    mskcdSubProjeto.Text = mskcdSubProjeto.Text
                    mskcdSubProjeto.Enabled = False

                    glbSQL = "SELECT * FROM PPAProjetoAtividade "
                    glbSQL = glbSQL + "WHERE cdChavePrimaria = " + CStr(glbDadosPPA.cdPPA)
                    glbSQL = glbSQL + " AND nrVersao = " + CStr(Val(mskNrVersao.Text))
                    glbSQL = glbSQL + " AND cdDestino = " + CStr(Val(mskcdDestino.Text))
                    glbSQL = glbSQL + " And cdProjetoAtividade = " + CStr(Val(mskcdProjAtividade.Text))
                    ' When glbPortaria42 = 2 the destination may be blank, and Val then puts
                    ' cdDestino = 0 in the query.
                    glbSQL = glbSQL + " And cdSubprojetoSubatividade = " + CStr(Val(mskcdSubProjeto.Text))

                    If Not supCreateRecordset(glbSQL, 0, _
                                           glbDataBasePA, _
                                           glbDataBasePAODBC, _
                                           TipoRecordset.dbOpenSnapshot, _
                                           glbPlataforma, _
                                           snfProjetoAtividade) Then
                        Exit Sub
                    Else
                        If Not snfProjetoAtividade.EOF Then

                            txtdsProjAtividade.Text = snfProjetoAtividade!dsProjetoAtividade.Value
                            txtdsObjetivo.Text = IIf(IsNull(snfProjetoAtividade!dsObjetivo.Value), " ", snfProjetoAtividade!dsObjetivo.Value)
                            txtdsDetalhamento.Text = IIf(IsNull(snfProjetoAtividade!dsDetAcao.Value), " ", snfProjetoAtividade!dsDetAcao.Value)
                            ' The caption is set before funControleBotoes runs, so the button
                            ' changes made by funBuscaOperacao can be overridden below.
                            lblOperacao.Caption = funBuscaOperacao(snfProjetoAtividade!idOperacao.Value)

                            'Acerto
                            If (glfStatusPPA = "Alterando PPA") Or ((glfStatusPPA = "Revisando PPA") And (Val(mskNrVersao.Text) > 1)) Then
                                funControleBotoes(snfProjetoAtividade!idOperacao.Value)
                            ElseIf glfStatusPPA = "PPA Aprovado" Then
                                subControleBotoes()
                                sbbButtonBar.ButtonVisible("Bloqueado") = True
                            Else
                                sbbButtonBar.ButtonVisible("Desfaz") = False
                                sbbButtonBar.ButtonEnabled("Grava") = True
                                sbbButtonBar.ButtonEnabled("Exclui") = True
                            End If

                        Else

                            'Acerto
                            If glfStatusPPA = "PPA Aprovado" Then
                                ' A missing subproject row gets the same status rules as a missing
                                ' action row.
                                sbbButtonBar.ButtonEnabled("Exclui") = False
                                sbbButtonBar.ButtonEnabled("Grava") = False
                            ElseIf glfStatusPPA = "Elaborando PPA" Then
                                sbbButtonBar.ButtonEnabled("Exclui") = False
                                sbbButtonBar.ButtonEnabled("Grava") = True
                            Else
                                funControleBotoes("")
                            End If

                        End If

                        snfProjetoAtividade.Close()

                    End If

                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Steps the destination code down by one and relabels it. The lower bound is 0 when
    ''' glbPortaria42 = 2 and 1 otherwise. At the bound the text is rewritten with its own Val, so a
    ''' blank field becomes "0".
    ''' </summary>
    Private Sub SpncdDestino_DownClick() Handles SpncdDestino.DownClick
        If mskcdDestino.Enabled = True Then
            ' From 9 the step to 8 happens whatever glbPortaria42 is.
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                supVoltaCampo(mskcdDestino)
            Else
                If glbPortaria42 = 2 Then
                    If Val(mskcdDestino.Text) > 0 Then
                        mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                        supVoltaCampo(mskcdDestino)
                    Else
                        ' At the bound the value stays the same and supVoltaCampo is not called.
                        mskcdDestino.Text = Val(mskcdDestino.Text)
                    End If
                Else
                    If Val(mskcdDestino.Text) > 1 Then
                        mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                        supVoltaCampo(mskcdDestino)
                    Else
                        mskcdDestino.Text = Val(mskcdDestino.Text)
                    End If
                End If
            End If

            ' Labels: with glbPortaria42 = 2, code 0 is "Operações Especiais". Otherwise the odd
            ' codes 1 to 9 are "Projeto" and any other text, such as "0", "2" or "8", is
            ' "Atividade". Stepping down from 8 to 7 changes the label to "Projeto".
            If (glbPortaria42 = 2 And Val(mskcdDestino.Text) = 0) Then
                lbldsDestino.Caption = "Operações Especiais"

            ElseIf mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then
                lbldsDestino.Caption = "Projeto"
            Else
                lbldsDestino.Caption = "Atividade"
            End If
        End If
    End Sub
End Class
