' These form handlers suggest the next free project/activity and subproject codes, react to the
' chosen version number, load the PPA header to relabel fields, and delete or extinguish a record
' after checking its dependencies. They share global state: glbSQL holds each query text, and
' glbSnapShot holds the query result when no recordset argument is passed. glfStatusPPA is set
' when the version field is left and is read later by the subproject suggestion and by the
' deletion handler. glfSufixoView names the filtered views built for the chosen version, and the
' subproject lookup reads those views, so the version must be validated before the other fields
' are used.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Suggests the next project/activity code, but only when the field is empty, a destination is
    ''' filled and the form is in ProjetoAtividade mode. It reads MAX over top-level rows
    ''' (subproject 0) of the current PPA and destination, with no version filter. For example, a
    ''' maximum of 7 fills 8, and no matching rows fills 1.
    ''' </summary>
    Private Sub mskcdProjAtividade_Enter() Handles mskcdProjAtividade.Enter


        If mskcdProjAtividade.Text = "" And mskcdDestino.Text <> "" And txtTipoOpcao.Text = "ProjetoAtividade" Then
            glbSQL = "Select MAX(cdProjetoAtividade) AS Ultimo FROM PPAProjetoAtividade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
            ' Codes of 999 and above are left out of the maximum, so a row coded 999 does not push
            ' the suggestion to 1000.
            glbSQL = glbSQL & " AND cdProjetoAtividade < 999"
            ' If the query fails, the pointer is reset and the field stays empty.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An aggregate query can return no row or a single NULL row; both cases give 1.
            If glbSnapShot.EOF Then
                mskcdProjAtividade.Text = "1"
            Else
                If IsNull(glbSnapShot("Ultimo").Value) Then
                    mskcdProjAtividade.Text = "1"
                Else
                    ' The numeric maximum plus one is assigned to the text field.
                    mskcdProjAtividade.Text = glbSnapShot("Ultimo").Value + 1
                End If

            End If

            ' The snapshot is closed only on this path; the failed-query exit above returns before
            ' reaching it.
            glbSnapShot.Close()
        End If
    End Sub
    ''' <summary>
    ''' Passes "destination@project" through glbItemSelect as the lookup filter over the views named
    ''' by glfSufixoView. After the lookup, a non-empty glbItemSelect holds the chosen code; it is
    ''' then reset to Null and a Tab moves focus on.
    ''' </summary>
    Private Sub mskcdSubProjeto_ButtonClick() Handles mskcdSubProjeto.ButtonClick
        If supCampoPreenchido(mskcdProjAtividade) Then
            glbTituloConsulta = "Subprojeto/Subatividade"
            glbItemSelect = mskcdDestino.Text & "@" & mskcdProjAtividade.Text
            subConsultaCadastro("PPAProjetoAtividade", glfSufixoView, 0, False)

            If glbItemSelect <> "" Then
                mskcdSubProjeto.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Suggests the next subproject code, except when the status is "PPA Aprovado". Unlike the
    ''' project query, this one filters by version and counts subproject 0 rows. For example,
    ''' existing subcodes 0, 1 and 2 give 3, and a lone top-level row gives 1.
    ''' </summary>
    Private Sub mskcdSubProjeto_Enter() Handles mskcdSubProjeto.Enter


        If mskcdSubProjeto.Text = "" And mskcdProjAtividade.Text <> "" And glfStatusPPA <> "PPA Aprovado" Then
            glbSQL = "Select MAX(cdSubprojetoSubatividade) AS Ultimo FROM PPAProjetoAtividade "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade=" & Val(mskcdProjAtividade.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                mskcdSubProjeto.Text = "1"
            Else
                If IsNull(glbSnapShot("Ultimo").Value) Then
                    mskcdSubProjeto.Text = "1"
                Else
                    mskcdSubProjeto.Text = glbSnapShot("Ultimo").Value + 1
                End If

            End If

            glbSnapShot.Close()
        End If

    End Sub


    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        funTrataClickButtonNrVersao(mskNrVersao, glbDadosPPA.cdPPA)
    End Sub
    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        ' If validation fails, the handler leaves without touching the status, the buttons or the
        ' views.
        If Not funConsisteVersao(glbDadosPPA.cdPPA, mskNrVersao, Nothing) Then
            Exit Sub
        End If

        ' The status text comes from the field's Description and is compared as a literal string
        ' in several places.
        glfStatusPPA = mskNrVersao.Description
        If glfStatusPPA = "PPA Aprovado" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonVisible("Bloqueado") = True
        ElseIf glfStatusPPA = "Alterando PPA" Or glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1 Then
            ' And binds tighter than Or, so this branch runs for "Alterando PPA" at any version,
            ' or for "Revisando PPA" only when the version is above 1. "Revisando PPA" at version
            ' 1 falls through with the buttons unchanged. Here Insere, Altera and Extingue are
            ' shown but disabled, and Grava and Exclui are hidden.
            sbbButtonBar.ButtonVisible("Insere") = True
            sbbButtonBar.ButtonEnabled("Insere") = False
            sbbButtonBar.ButtonVisible("Altera") = True
            sbbButtonBar.ButtonEnabled("Altera") = False
            sbbButtonBar.ButtonVisible("Extingue") = True
            sbbButtonBar.ButtonEnabled("Extingue") = False
            sbbButtonBar.ButtonVisible("Grava") = False
            sbbButtonBar.ButtonVisible("Exclui") = False
        ElseIf glfStatusPPA = "Versão Inexistente" Then
            ' The exit skips view creation and leaves the version field enabled, so the user can
            ' retype it.
            supSMsgBox("Versão Inexistente!", vbExclamation)
            supVoltaCampo(mskNrVersao)
            Exit Sub
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True
        fraAcoes.Enabled = True
        txtfoco.Enabled = False

        ' Views from an earlier version are dropped before the new set is created; the returned
        ' suffix identifies the set the lookups use.
        If Trim(glfSufixoView) <> "" Then
            subExcluiViewsPPA(glfSufixoView)
        End If

        ' The cutoff date is 31 December of DataFinal; a DataFinal of 2013 gives 31/12/2013. CInt
        ' relies on the validation above having accepted the text.
        glfSufixoView = funCriaViewsPPA(glbDadosPPA.cdPPA, CInt(mskNrVersao.Text), enuPosicaoDados.ViewVersaoFiltrada, DateSerial(glbDadosPPA.DataFinal, 12, 31), GARMETIX.Financeira.Dominio.enuBancoFinanceira.Planejamento, False)
        supVoltaCampo(mskcdDestino)
        ' The version is locked so the views and the status stay tied to one version.
        mskNrVersao.Enabled = False
    End Sub
    ''' <summary>
    ''' Returns True once the header query runs, even when no PPA row exists (then the labels are
    ''' left as they were). Returns False on query failure or on an exception.
    ''' </summary>
    Private Function funCarregaDadosChavePrimaria() As Boolean

        funCarregaDadosChavePrimaria = False

        Try

            glbSQL = "SELECT * FROM PPA WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            'Verifica se o PPA é de versão anterior a 2010, pois os Programas da Administração não constavam
            'no campo Destino.
            If Not glbSnapShot.EOF Then
                ' dtFinalPPA is compared as a year: 2010 or later counts as the new layout and
                ' sets glfNovoPPA.
                If glbSnapShot("dtFinalPPA").Value > 2009 Then
                    glfNovoPPA = True
                    txtdsDetalhamento.Visible = True
                    ' The unit label is shown only when the product field is visible.
                    If mskcdProduto.Visible Then
                        lblUnidade.Visible = True
                    End If
                    txtdsProjAtividade.Caption = "Descrição/Título"
                    txtdsObjetivo.Caption = "Objetivo/Finalidade"
                    ' Spaces are removed first, so "Subprojeto Subatividade" also matches.
                    If Replace(Trim(txtTipoOpcao.Text), " ", "") = "SubprojetoSubatividade" Then
                        txtdsDetalhamento.Caption = "Detalhamento Subação"
                    Else
                        txtdsDetalhamento.Caption = "Detalhamento Ação"
                    End If

                Else
                    glfNovoPPA = False
                    txtdsDetalhamento.Visible = False
                    lblUnidade.Visible = False
                    txtdsProjAtividade.Caption = "Descrição"
                    txtdsObjetivo.Caption = "Objetivo"
                End If
            End If

            funCarregaDadosChavePrimaria = True

        Catch ex As Exception
            ' Err inside the Catch supplies the text to translate for the message.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks run in this order: the status is unchanged by another user (only in the PPA module),
    ''' permission, no open manager (dtFinal null, any version), and no goals for this version.
    ''' Version 1 is then physically deleted after an LOA expense check; any other version is
    ''' extinguished instead.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim skfPPAGerenteProjetoAtividade As DAORecordset
        Dim skfPPADefinicaoProjAtividade As DAORecordset
        Dim Anoex As Short
        ' Any runtime error from here on jumps to vErro, which rolls back and clears the form.
        On Error GoTo vErro
        If glbModuloPPA Then
            If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
                supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbExclamation)
                supLimpaForm(Me)
                Exit Sub
            End If
        End If

        If supPermiteExclusao(Me, False, True) = False Then Exit Sub

        glbSQL = "Select * FROM PPAGerenteProjetoAtividade "
        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
        glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        glbSQL = glbSQL & " AND dtFinal Is Null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma, skfPPAGerenteProjetoAtividade) Then
            Exit Sub
        End If
        If Not skfPPAGerenteProjetoAtividade.EOF Then
            skfPPAGerenteProjetoAtividade.Close()
            VB6Methods.MsgBox6(" Projeto Atividade possui gerente cadastrado, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
            supVoltaCampo(sbbButtonBar.PreviousActiveControl)
            supLimpaForm(Me)
            Exit Sub
        Else
            skfPPAGerenteProjetoAtividade.Close()

            glbSQL = "Select * FROM PPADefinicaoProjAtividade "
            glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            ' The subproject filter applies only outside ProjetoAtividade mode.
            If txtTipoOpcao.Text <> "ProjetoAtividade" Then
                glbSQL = glbSQL & " AND cdSubProjetoSubAtividade = " & Val(mskcdSubProjeto.Text)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma, skfPPADefinicaoProjAtividade) Then
                Exit Sub
            End If
            If Not skfPPADefinicaoProjAtividade.EOF Then
                skfPPADefinicaoProjAtividade.Close()
                VB6Methods.MsgBox6("Projeto Atividade possui Metas das Ações, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
                supVoltaCampo(sbbButtonBar.PreviousActiveControl)
                supLimpaForm(Me)
                Exit Sub
            Else
                skfPPADefinicaoProjAtividade.Close()
                ' The version is compared as text, so only exactly "1" takes the deletion path.
                If mskNrVersao.Text = "1" Then
                    ' Anoex is assigned only by this call in the shown code and is then displayed
                    ' as the year in the message.
                    If funIntegridadeDespesaLOA(" cdDestino = " & Val(mskcdDestino.Text) & " AND cdProjetoAtividade =" & Val(mskcdProjAtividade.Text), Anoex, glbDadosPPA.DataInicial, glbDadosPPA.DataFinal) > 0 Then
                        supSMsgBox("Existem no exercício de " & CStr(Anoex) & " despesas cadastradas para este " & "Projeto Atividade, não será possível excluir este Projeto Atividade!", vbExclamation)
                        supVoltaCampo(sbbButtonBar.PreviousActiveControl)
                        supLimpaForm(Me)
                    Else
                        If supFMsgBox("M0052 - Atenção, esta operação eliminará permanentemente seus dados, deseja continuar?", vbQuestion + vbYesNo, 0) = vbYes Then
                            If supConfirmaExclusao() Then

                                glbSQL = "SELECT * FROM PPAProjetoAtividade "
                                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
                                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                                glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                                ' The existence query and the delete below choose the subproject
                                ' filter by the field's visibility, not by txtTipoOpcao. The
                                ' delete adds "= 0" when the field is hidden; this query does not.
                                If mskcdSubProjeto.Visible Then
                                    glbSQL = glbSQL & " And cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                                End If
                                glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                                ' Rows whose idOperacao is 'E' are ignored, both here and in the
                                ' delete.
                                glbSQL = glbSQL & " And idOperacao <> 'E'"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoSnapshot, glbPlataforma, snfProjetoAtividade) Then
                                    Exit Sub
                                End If
                                If snfProjetoAtividade.EOF Then
                                    snfProjetoAtividade.Close()
                                    VB6Methods.MsgBox6(" Projeto Atividade não encontrado! O mesmo pode ter sido excluído por outro usuário. ", MsgBoxStyle.Information, "Exclusão")
                                    supVoltaCampo(txtdsProjAtividade)
                                    supLimpaForm(Me)
                                Else
                                    snfProjetoAtividade.Close()
                                    ' Authorization is checked before the transaction opens, so
                                    ' refusal exits with nothing to roll back.
                                    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
                                    ' The delete and the log entry run inside one transaction; a
                                    ' failure in either goes to vErro and rolls both back.
                                    sugBeginTrans()
                                    SugBloqueiaAcessoMultiUsuario()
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
                                    glbSQL = glbSQL & " AND idOperacao <> 'E'"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoExecuta, glbPlataforma) Then
                                        GoTo vErro
                                    End If

                                    glbFuncao = Me.Caption
                                    ' For destination 3, project 12 and subproject 4, the text is
                                    ' "Exclusão: código 3.012.004"; with subproject 0 it is
                                    ' "3.012".
                                    glbServico = "Exclusão: código " & VB6Methods.Format6(Val(mskcdDestino.Text), "0", 0, 0) & "." & VB6Methods.Format6(mskcdProjAtividade.Text, "000", 0, 0) & If(Val(mskcdSubProjeto.Text) > 0, "." & VB6Methods.Format6(mskcdSubProjeto.Text, "000", 0, 0), "")

                                    If Not funIncluiLog(VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), glbFuncao, glbServico, "A") Then
                                        GoTo vErro
                                    End If
                                    sugCommitTrans()

                                    supLimpaForm(Me)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Versions after the first are not deleted; on confirmation, SubExtinguir
                    ' handles them.
                    If supFMsgBox("M0052 - Confirma Extinção deste Registro?", vbQuestion + vbYesNo, 0) = vbYes Then
                        SubExtinguir()
                    End If
                End If
            End If
        End If
        ' Keeps the normal path from falling into the error block.
        Exit Sub

' Reached from runtime errors and from a failed delete or log. It rolls back, shows the system
' message and clears the form.
vErro:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

End Class
