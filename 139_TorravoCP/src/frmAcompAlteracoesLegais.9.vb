' Manages the legal-change form's status tree and the database steps run against the selected
' change. subCarregaSituacoes fills tvwSituacoes with a count for each status and records some of
' the nodes in glfNodesList, so that funGetNodeByTag can select a node again by its tag. The
' process routines either pass to subGravaSituacao, rewrite the last history entry through
' subRegravaSituacao, or delete a version's PPA and LDO rows in subProcessoExcluir. Each database
' write runs between sugBeginTrans and sugCommitTrans, and sugRollback runs on a failed step or an
' error. The update and delete routines read the current row of the shared recordset
' snpDadosAlteracoes, so that row must be positioned first.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Shows the dsHistorico text of the current history row, and is set by
    ''' subCarregaDadosHistorico.
    ''' </summary>
    Public WithEvents lbldsDescricaoHistorico As SUControls.SULabel

    ''' <summary>
    ''' Rewrites the process date, description and user on one PPAVersaoHistorico row, chosen by the
    ''' selected change's key, version and given history code. It returns True only when Not of the
    ''' supCreateRecordset result equals zero, which is the case when that call reports success.
    ''' </summary>
    Private Function funAlterarHistoricoVersao(parcdUltimoHistorico As Short, parProcesso As Short) As Boolean
        funAlterarHistoricoVersao = False

        ' The SQL goes into the shared glbSQL, so anything else building SQL in that variable must
        ' not run between these lines and the execute call.
        glbSQL = "UPDATE PPAVersaoHistorico "
        glbSQL = glbSQL & _
                 "  SET dtProcesso = #" & VB6Methods.Format6(glbHistoricoAlteracaoLegal.dtProcesso, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"
        glbSQL = glbSQL & _
                 ", dsHistorico = """ & supDuplicaAspas(glbHistoricoAlteracaoLegal.dsHistorico) & """"
        glbSQL = glbSQL & _
                 ", cdUsuario = " & Val(glbCdUsuario)
        ' Val turns each field into a number, so a non-numeric or empty field becomes 0 in the
        ' filter.
        glbSQL = glbSQL & _
                 "  WHERE cdChavePrimaria = " & Val(snpDadosAlteracoes("cdChavePrimaria").Value)
        glbSQL = glbSQL & _
                 "    AND nrVersao = " & Val(snpDadosAlteracoes("nrVersao").Value)
        ' In the LDO module the reference year is also part of the row key.
        If glbModuloLDO Then
            glbSQL = glbSQL & _
                     "    AND dtAnoReferencia = " & Val(snpDadosAlteracoes("DtAnoReferencia").Value)
        End If
        glbSQL = glbSQL & _
                 "    AND cdHistorico = " & Val(parcdUltimoHistorico)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) = 0 Then
            funAlterarHistoricoVersao = True
        End If
    End Function

    ''' <summary>
    ''' Returns the last entry in glfNodesList whose Tag equals the given tag, or Nothing when none
    ''' matches. The loop starts at 1 because index 0 is left empty by ReDim glfNodesList(0) and
    ''' subSetNovoNode. Tags that were never registered, such as 2100, always give Nothing.
    ''' </summary>
    Private Function funGetNodeByTag(tag As Short) As VB6Node
        Dim i As Short

        funGetNodeByTag = Nothing
        For i = 1 To VB6ArrayMethods.UBound6(glfNodesList, 1)
            If tag = glfNodesList(i).Tag Then
                funGetNodeByTag = glfNodesList(i)
            End If
        Next
    End Function

    ''' <summary>
    ''' Checks that nobody else has changed the selected change's last process, then updates its
    ''' latest history entry inside a transaction. If there is no history row, or if the status,
    ''' date or code of the newest row differs from the values loaded in snpDadosAlteracoes, the
    ''' user is warned and nothing is written.
    ''' </summary>
    Private Sub subRegravaSituacao(parcdUltimoHistorico As Short, parProcesso As Short)
        Dim snpUltimoProcesso As DAORecordset
        Dim flgSofreuAlteracao As Boolean
        Dim cdHistoricoAtual As Short

        On Error GoTo subRegravaSituacao_Err

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        flgSofreuAlteracao = False

        ' TOP 1 together with ORDER BY cdHistorico DESC picks the newest history entry of the
        ' version. For example, if another user added entry 5 while the form still holds 4, this
        ' returns 5 and the comparison below fails.
        glbSQL = "SELECT TOP 1 " & _
                 " cdHistorico, idStatus, dtProcesso"
        glbSQL = glbSQL & _
                 " FROM PPAVersaoHistorico "
        glbSQL = glbSQL & _
                 "  LEFT JOIN PPA ON PPA.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria  "
        ' LDO history is stored with cdChavePrimaria 0 and is told apart by reference year. PPA
        ' history is looked up by the current plan's key, limited to plans whose dtInicioPPA is at
        ' least 2010.
        If glbModuloLDO Then
            glbSQL = glbSQL & _
                     "  WHERE PPAVersaoHistorico.dtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
            glbSQL = glbSQL & _
                     "    AND PPAVersaoHistorico.cdChavePrimaria = 0"
        Else
            glbSQL = glbSQL & _
                     "  WHERE PPA.dtInicioPPA >= 2010"
            glbSQL = glbSQL & _
                     "    AND PPAVersaoHistorico.cdChavePrimaria = " & glbDadosPPA.cdPPA
        End If
        glbSQL = glbSQL & _
                 "    AND PPAVersaoHistorico.nrVersao = " & snpDadosAlteracoes("nrVersao").Value
        glbSQL = glbSQL & _
                 "  ORDER BY cdHistorico DESC "

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.adOpenStatic, glbPlataforma, snpUltimoProcesso) Then
            Exit Sub
        End If

        ' An empty result counts as a change as well, because the row the form showed no longer
        ' exists.
        If snpUltimoProcesso.EOF Then
            flgSofreuAlteracao = True
        Else
            cdHistoricoAtual = snpUltimoProcesso("cdHistorico").Value
            If snpUltimoProcesso("idStatus").Value <> snpDadosAlteracoes("idStatusUltimoProcesso").Value Or _
               snpUltimoProcesso("dtProcesso").Value <> snpDadosAlteracoes("dtUltimoProcesso").Value Or _
               snpUltimoProcesso("cdHistorico").Value <> parcdUltimoHistorico Then
                flgSofreuAlteracao = True
            End If
        End If

        snpUltimoProcesso.Close()

        If flgSofreuAlteracao Then
            supSMsgBox("O último processo da Alteração Legal selecionada foi modificada por outro usuário. O processo será cancelado.", vbExclamation + vbOKOnly)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The authorization check comes after the concurrency check, so the user is only asked for
        ' rights when there is something valid to save.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        sugBeginTrans()

        ' The multi-user lock is taken inside the transaction, before the UPDATE runs.
        SugBloqueiaAcessoMultiUsuario()

        If Not funAlterarHistoricoVersao(parcdUltimoHistorico, parProcesso) Then
            sugRollback()

        Else
            sugCommitTrans()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Any runtime error rolls back the open transaction, shows the system message and restores the
' cursor.
subRegravaSituacao_Err:
        sugRollback()

        sugTrataMensagensSistema()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Appends a node to glfNodesList by growing the array by one and storing the node at the new
    ''' upper bound. After ReDim glfNodesList(0) the first stored node gets index 1.
    ''' </summary>
    Private Sub subSetNovoNode(novoNode As VB6Node)
        ReDim Preserve glfNodesList(VB6ArrayMethods.UBound6(glfNodesList, 1) + 1)
        glfNodesList(VB6ArrayMethods.UBound6(glfNodesList, 1)) = novoNode
    End Sub

    ''' <summary>
    ''' Rebuilds the status tree. Each node's caption carries the count returned by funCarregarDados
    ''' for that node's tag. The node for the given tag is then selected, and tvwSituacoes_NodeClick
    ''' is raised by hand before the change data and buttons are refreshed.
    ''' </summary>
    Private Sub subCarregaSituacoes(Optional tag As Short = -1)
        Dim node As VB6Node
        Dim nodePai1 As VB6Node
        Dim nodeCorrente As VB6Node, nodeDefault As VB6Node
        Dim nodeEncontrado As VB6Node
        Dim total As Short

        tvwSituacoes.Nodes.Clear()
        ' The root Total node uses tag 9999 and is kept in glfNodeTodos, so that
        ' subProcessoConsultar can select it later.
        total = funCarregarDados(9999, True)
        node = tvwSituacoes.Nodes.Add(Nothing, tvwNext, Nothing, "Total (" & Val(total) & ")", 0, 0)
        node.Tag = 9999S
        glfNodeTodos = node

        ' The list is reset after the root is created, so the root, tag 9999, is not one of the
        ' tags that can be selected again.
        ReDim glfNodesList(0)

        total = funCarregarDados(1000, True)
        nodePai1 = tvwSituacoes.Nodes.Add(node, tvwChild, Nothing, "Em Processo (" & Val(total) & ")", 0, 0)
        nodePai1.Tag = 1000S
'----------------------------------------------------------------------------------------------
        total = funCarregarDados(0, True)
        ' The De Elaboração node (tag 0) is kept as nodeCorrente, the fallback selection when no
        ' tag is given or the tag is not found.
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "De Elaboração (" & Val(total) & ")", 0, 0)
        nodeCorrente = nodeDefault
        nodeDefault.Tag = 0S
        subSetNovoNode(nodeDefault)

        total = funCarregarDados(1200, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "De Tramitação (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 1200S
        subSetNovoNode(nodeDefault)

        total = funCarregarDados(1300, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "De Inclusão de Emendas (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 1300S
        subSetNovoNode(nodeDefault)

        total = funCarregarDados(3, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "De Revisão (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 3S
        subSetNovoNode(nodeDefault)

        nodePai1.Expanded = True
'----------------------------------------------------------------------------------------------

        total = funCarregarDados(1, True)
        ' Of the groups, only Aprovadas (1) and Arquivadas (3000) are registered. Their children
        ' (2100, 2200, 3100, 3200) and the Em Processo group (1000) are not, so asking for those
        ' tags falls back to De Elaboração.
        nodePai1 = tvwSituacoes.Nodes.Add(node, tvwChild, Nothing, "Aprovadas (" & Val(total) & ")", 0, 0)
        nodePai1.Tag = 1S
        subSetNovoNode(nodePai1)

        total = funCarregarDados(2100, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "Na Íntegra (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 2100S

        total = funCarregarDados(2200, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "Com Emendas (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 2200S

        nodePai1.Expanded = True
'----------------------------------------------------------------------------------------------
        total = funCarregarDados(3000, True)
        nodePai1 = tvwSituacoes.Nodes.Add(node, tvwChild, Nothing, "Arquivadas (" & Val(total) & ")", 0, 0)
        nodePai1.Tag = 3000S
        subSetNovoNode(nodePai1)

        total = funCarregarDados(3100, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "Pelo Legislativo (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 3100S

        total = funCarregarDados(3200, True)
        nodeDefault = tvwSituacoes.Nodes.Add(nodePai1, tvwChild, Nothing, "Pelo Executivo (" & Val(total) & ")", 0, 0)
        nodeDefault.Tag = 3200S
'----------------------------------------------------------------------------------------------
        node.Expanded = True
        nodePai1.Expanded = True
        nodeDefault.Expanded = True

        ' The default of -1 selects De Elaboração. For example, tag 1 selects Aprovadas, while tag
        ' 2200 is not registered and also ends on De Elaboração.
        If tag = -1 Then
            tvwSituacoes.SelectedItem = nodeCorrente
            tvwSituacoes_NodeClick(nodeCorrente)
        Else
            nodeEncontrado = funGetNodeByTag(tag)

            If Not nodeEncontrado Is Nothing Then
                tvwSituacoes.SelectedItem = nodeEncontrado
                tvwSituacoes_NodeClick(nodeEncontrado)
            Else
                tvwSituacoes.SelectedItem = nodeCorrente
                tvwSituacoes_NodeClick(nodeCorrente)
            End If
        End If

        subCarregaDadosAlteracao()
        subControlaBotoes()
    End Sub

    ''' <summary>
    ''' Deletes a version's rows from the given table. The version is matched on nrVersao plus the
    ''' reference year for LDO tables, or plus cdChavePrimaria for PPA tables. When parEhPPA is
    ''' True, parAnoReferencia is not used. It reports success in the same way as
    ''' funAlterarHistoricoVersao.
    ''' </summary>
    Private Function funExcluiLDOPPA(parNomeTabela As String, parAnoReferencia As Short, parEhPPA As Boolean) As Boolean
        Dim strSQL As String

        strSQL = "DELETE FROM " & parNomeTabela
        funExcluiLDOPPA = False

        strSQL = strSQL & _
                 "  WHERE nrVersao = " & snpDadosAlteracoes("nrVersao").Value
        If Not parEhPPA Then
            strSQL = strSQL & _
                     "    AND dtAnoReferencia = " & parAnoReferencia
        Else
            strSQL = strSQL & _
                     "    AND cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value
        End If

        If (Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) = 0 Then
            funExcluiLDOPPA = True
        End If
    End Function

    ''' <summary>
    ''' Deletes rows from a version or history table that match the version, the given reference
    ''' year and the change's primary key together.
    ''' </summary>
    Private Function funExcluiHistorico(parNomeTabela As String, parAnoReferencia As Short) As Boolean
        Dim strSQL As String

        strSQL = "DELETE FROM " & parNomeTabela
        funExcluiHistorico = False

        strSQL = strSQL & _
                 "  WHERE nrVersao = " & snpDadosAlteracoes("nrVersao").Value & _
                 "    AND dtAnoReferencia = " & parAnoReferencia & _
                 "    AND cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value

        If (Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) = 0 Then
            funExcluiHistorico = True
        End If
    End Function

    ''' <summary>
    ''' Deletes a legal change and all its data in a single transaction, after the consistency,
    ''' permission and authorization checks pass. If any delete fails, the whole transaction rolls
    ''' back and control jumps to L1, which skips the commit.
    ''' </summary>
    Private Sub subProcessoExcluir(parProcesso As enuidProcessos)
        On Error GoTo subProcessoExcluir_Err

        ' A change whose records are used by other legal changes cannot be deleted, and the user
        ' is told before anything is removed.
        If Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value, _
                                snpDadosAlteracoes("nrVersao").Value, _
                                snpDadosAlteracoes("DtAnoReferencia").Value, _
                                snpDadosAlteracoes("idStatus").Value, _
                                100, _
                                glfMsgNaoConformidade) Then

            supSMsgBox("Um ou mais registros da Alteração Legal estão sendo utilizados por uma ou mais Alterações Legais. " & _
                     "O processo será cancelado.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '-----------------------------------------------------------------------
        '*** Rotina de Autorização de Acesso ***
        '-----------------------------------------------------------------------
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        '*** Inicio da Rotina de Transação ***
        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()
        '------------------------------------------------------------------------------------------------
        If glbModuloPPA Then

            ' In each table group, value and item tables are emptied before their
            ' DefinicaoProjAtividade table. The year argument is passed but has no effect here,
            ' because these are PPA deletes.
            If Not funExcluiLDOPPA("PPAEstimativaReceita", snpDadosAlteracoes("DtAnoReferencia").Value, True) Then
                sugRollback()
                GoTo L1
            End If

            If Not funExcluiLDOPPA("PPAValor", snpDadosAlteracoes("DtAnoReferencia").Value, True) Then
                sugRollback()
                GoTo L1
            End If

            If Not funExcluiLDOPPA("PPADefinicaoProjAtividadeItens", snpDadosAlteracoes("DtAnoReferencia").Value, True) Then
                sugRollback()
                GoTo L1
            End If

            ' PPADefinicaoProjAtividade(PPA)
            If Not funExcluiLDOPPA("PPADefinicaoProjAtividade", snpDadosAlteracoes("DtAnoReferencia").Value, True) Then
                sugRollback()
                GoTo L1
            End If

        End If
        '--------------------------------------------------------------------------------------
        If glbModuloLDO Or snpDadosAlteracoes("DtAnoReferencia").Value <> 0 Then

            If Not funExcluiLDOPPA("LDOEstimativaReceita", snpDadosAlteracoes("DtAnoReferencia").Value, False) Then
                sugRollback()
                GoTo L1
            End If

            If Not funExcluiLDOPPA("LDOValor", snpDadosAlteracoes("DtAnoReferencia").Value, False) Then
                sugRollback()
                GoTo L1
            End If

            If Not funExcluiLDOPPA("LDODefinicaoProjAtividadeItens", snpDadosAlteracoes("DtAnoReferencia").Value, False) Then
                sugRollback()
                GoTo L1
            End If

            If Not funExcluiLDOPPA("LDODefinicaoProjAtividade", snpDadosAlteracoes("DtAnoReferencia").Value, False) Then
                sugRollback()
                GoTo L1
            End If

            ' In the PPA module the following year's LDO data goes too. For example, a change for
            ' 2024 loses its LDO rows for both 2024 and 2025.
            If glbModuloPPA Then

                If Not funExcluiLDOPPA("LDOEstimativaReceita", snpDadosAlteracoes("DtAnoReferencia").Value + 1, False) Then
                    sugRollback()
                    GoTo L1
                End If

                If Not funExcluiLDOPPA("LDOValor", snpDadosAlteracoes("DtAnoReferencia").Value + 1, False) Then
                    sugRollback()
                    GoTo L1
                End If

                If Not funExcluiLDOPPA("LDODefinicaoProjAtividadeItens", snpDadosAlteracoes("DtAnoReferencia").Value + 1, False) Then
                    sugRollback()
                    GoTo L1
                End If

                If Not funExcluiLDOPPA("LDODefinicaoProjAtividade", snpDadosAlteracoes("DtAnoReferencia").Value + 1, False) Then
                    sugRollback()
                    GoTo L1
                End If

            End If

        End If
        '-----------------------------------------------------------------------
        '*** Apagar Historico ***
        '-----------------------------------------------------------------------
        If Not funExcluiHistorico("PPAVersaoHistorico", snpDadosAlteracoes("DtAnoReferencia").Value) Then
            sugRollback()
            GoTo L1
        End If
        '-----------------------------------------------------------------------
        '*** Apagar Versao ***
        '-----------------------------------------------------------------------
        If Not funExcluiHistorico("PPAVersao", snpDadosAlteracoes("DtAnoReferencia").Value) Then
            sugRollback()
            GoTo L1
        End If
        '-----------------------------------

        If glbModuloPPA Then

            If Not funExcluiHistorico("PPAVersaoHistorico", snpDadosAlteracoes("DtAnoReferencia").Value + 1) Then
                sugRollback()
                GoTo L1
            End If
            '-----------------------------------------------------------------------
            '*** Apagar Versao ***
            '-----------------------------------------------------------------------
            If Not funExcluiHistorico("PPAVersao", snpDadosAlteracoes("DtAnoReferencia").Value + 1) Then
                sugRollback()
                GoTo L1
            End If

        End If

        sugCommitTrans()

' Every path that fails a step reaches here after its rollback, so the cursor is restored on both
' success and failure.
L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' An error during the deletes rolls back everything done so far in this transaction.
subProcessoExcluir_Err:
        sugRollback()

        sugTrataMensagensSistema()
    End Sub

    ''' <summary>
    ''' Opens the legal-change search window. If the user picks a change, the code selects the Total
    ''' node so that every change is listed, then moves the grid to the change whose nrVersao
    ''' matches the returned number.
    ''' </summary>
    Private Sub subProcessoConsultar(parProcesso As enuidProcessos)
        Dim iRet As Short

        On Error GoTo subProcessoConsultar_Err

        Call PLGeral.frmParametroConsultaAlteracaoLegal.MostraJanela(Me, glbDadosPPA.cdPPA)

        ' glbItemSelect is filled by the search window and cleared here, so a later search does
        ' not reuse an old choice.
        If glbItemSelect <> "" Then
            iRet = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            ' tvwSituacoes_NodeClick is raised by hand, because setting SelectedItem by itself
            ' does not reload snpDadosAlteracoes for the Total node.
            tvwSituacoes.SelectedItem = glfNodeTodos
            tvwSituacoes_NodeClick(glfNodeTodos)

            snpDadosAlteracoes.MoveFirst()
            ' This is a linear search from the first row that stops at the first matching version
            ' number.
            Do While Not snpDadosAlteracoes.EOF
                If snpDadosAlteracoes("nrVersao").Value = iRet Then
                    Exit Do
                End If

                snpDadosAlteracoes.MoveNext()
            Loop
            ' The grid row is one more than the recordset's AbsolutePosition.
            trgDados.RowIndex = snpDadosAlteracoes.AbsolutePosition + 1
        End If

        Exit Sub

subProcessoConsultar_Err:
        ' When supVerificaErro returns 1, Resume runs the failing statement again. When it returns
        ' 2, the routine exits. Any other value leaves the handler and ends the routine as well.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Each of these process handlers passes its process code to subGravaSituacao, so the behaviour
    ''' of each process depends entirely on that routine.
    ''' </summary>
    Private Sub subProcessoEnviarLegislativo(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    Private Sub subProcessoAprovar(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    Private Sub subProcessoReabrir(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    Private Sub subProcessoRevisar(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    Private Sub subProcessoConcluir(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    Private Sub subProcessoArquivar(parProcesso As enuidProcessos)
        Call subGravaSituacao(parProcesso)
    End Sub

    ''' <summary>
    ''' The Propriedades process edits the last history entry instead of adding a new one, so it
    ''' goes through subRegravaSituacao.
    ''' </summary>
    Private Sub subProcessoPropriedades(parcdUltimoHistorico As Short, parProcesso As Short)
        Call subRegravaSituacao(parcdUltimoHistorico, parProcesso)
    End Sub

    ''' <summary>
    ''' Shows the description of the current history row, or clears the label when the history
    ''' recordset is at EOF.
    ''' </summary>
    Private Sub subCarregaDadosHistorico()
        If Not snpDadosHistoricoAlteracoes.EOF Then
            lbldsDescricaoHistorico.Caption = snpDadosHistoricoAlteracoes("dsHistorico").Value
        Else
            lbldsDescricaoHistorico.Caption = ""
        End If
    End Sub

    ''' <summary>
    ''' A legal change counts as valid only when glfNrAlteracao is nonzero.
    ''' </summary>
    Private Function funAlteracaoLegalValida() As Boolean
        funAlteracaoLegalValida = (glfNrAlteracao <> 0)
    End Function

    ''' <summary>
    ''' Copies the data of the selected version for the PPA or LDO table set, in four steps: revenue
    ''' estimates, projects and activities, their items, then values. The ElseIf chain stops at the
    ''' first step that fails, so the later copies do not run and the function returns False.
    ''' </summary>
    Private Function funDuplicaRegistros(parModulo As String) As Boolean
        Dim strTabelaPPADefAtivProjeto As String, strTabelaPPADefAtivProjetoItem As String
        Dim strTabelaPPAValor As String, strTabelaPPAEstimativaReceita As String, strCamposPPA As String
        Dim cdDadosPPA As Short

        strTabelaPPAEstimativaReceita = ""
        strTabelaPPADefAtivProjeto = ""
        strTabelaPPADefAtivProjetoItem = ""
        strTabelaPPAValor = ""
        strCamposPPA = ""

        ' PPA tables are keyed by cdChavePrimaria with the current plan code. LDO tables are keyed
        ' by dtAnoReferencia. Any other parModulo leaves the names empty and cdDadosPPA at 0, and
        ' these are passed on unchanged.
        If parModulo = "PPA" Then
            strTabelaPPAEstimativaReceita = "PPAEstimativaReceita"
            strTabelaPPADefAtivProjeto = "PPADefinicaoProjAtividade"
            strTabelaPPADefAtivProjetoItem = "PPADefinicaoProjAtividadeItens"
            strTabelaPPAValor = "PPAValor"
            strCamposPPA = "cdChavePrimaria"
            cdDadosPPA = glbDadosPPA.cdPPA

        ElseIf parModulo = "LDO" Then
            strTabelaPPAEstimativaReceita = "LDOEstimativaReceita"
            strTabelaPPADefAtivProjeto = "LDODefinicaoProjAtividade"
            strTabelaPPADefAtivProjetoItem = "LDODefinicaoProjAtividadeItens"
            strTabelaPPAValor = "LDOValor"
            strCamposPPA = "dtAnoReferencia"
            ' Inside the LDO module the open LDO's year is used. From the PPA module the selected
            ' change's year is used instead.
            If glbModuloLDO Then
                cdDadosPPA = glbDadosLDO.DtAnoReferencia
            Else
                cdDadosPPA = snpDadosAlteracoes("DtAnoReferencia").Value
            End If

        End If

        If Not funDuplicaEstimativaReceita(strTabelaPPAEstimativaReceita, _
                                           strCamposPPA, cdDadosPPA, parModulo) Then

            funDuplicaRegistros = False
        ElseIf Not funDuplicaMetaAcoes(strTabelaPPADefAtivProjeto, strCamposPPA, _
                                       cdDadosPPA, parModulo) Then

            funDuplicaRegistros = False
        ElseIf Not funDuplicaMetaAcoesItens(strTabelaPPADefAtivProjetoItem, strCamposPPA, _
                                            cdDadosPPA, parModulo) Then

            funDuplicaRegistros = False
        ElseIf Not funDuplicaMetaAcoesValor(strTabelaPPAValor, strCamposPPA, _
                                            cdDadosPPA, parModulo) Then

            funDuplicaRegistros = False
        Else
            funDuplicaRegistros = True
        End If

    End Function

End Class
