Imports VB = Microsoft.VisualBasic
Imports SULibrary.Rotinas
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    Public WithEvents pnlProcesso As SUControls.SUSSPanel

    Public Sub lstSelecao_Click()
        With Me
            Try
                ' Dependent topics are linked only when the click arrives while another control is
                ' active. While the list has focus, no linking is applied.
                If .Form.ActiveControl6 Is .lstSelecao Then Exit Sub
                ' A nonzero locALES adds the rules that tie 5.1 to the remuneration subtopics at
                ' positions 5 to 8. Otherwise only 3.1, 3.2, 4.7 and 5.1 are linked.
                If locALES Then
                    If .chkDIRF.Value = vbChecked Then
                        ' Positions in LocControleIndice: 1 is 3.1, 2 is 5.1, 3 is 4.7, 4 is 3.2,
                        ' and 5 to 8 are remuneration subtopics, with 8 as 5.1.17. Selecting 4.7
                        ' selects 3.1 and 5.1 only after their text prefixes confirm those
                        ' positions. Clearing 4.7 clears nothing.
                        If LocControleIndice(3) = .lstSelecao.ListIndex Then
                            'Verifica se o item selecionado é o Tópico 4.7
                            If .lstSelecao.Selected(.lstSelecao.ListIndex) And Left(.lstSelecao.Text, 3) = "4.7" Then
                                If Left(.lstSelecao.List(LocControleIndice(1)), 3) = "3.1" Then      ' Tópico 3.1 carrega somente se o item 4.7 estiver selecionado
                                    .lstSelecao.Selected(LocControleIndice(1)) = True
                                End If
                                If Left(.lstSelecao.List(LocControleIndice(2)), 3) = "5.1" Then      ' Tópico 5.1 carrega somente se o item 4.7 estiver selecionado
                                    .lstSelecao.Selected(LocControleIndice(2)) = True
                                End If
                                If .chkTodos.Value = vbUnchecked Then
                                    supSMsgBox("O tópico 4.7 está relacionado aos tópicos 3.1 e 5.1, que também serão atualizados!", vbExclamation)
                                End If
                            End If
                        ElseIf LocControleIndice(1) = .lstSelecao.ListIndex Then
                            ' Clicking 3.1 while 4.7 or 3.2 is selected selects it again, so 3.1
                            ' cannot be cleared while either of them is selected.
                            If .lstSelecao.Selected(LocControleIndice(3)) Then         ' Tópico 3.1 carrega somente 4.7
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                            If .lstSelecao.Selected(LocControleIndice(4)) Then         ' Tópico 3.1 carrega somente 3.2
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                        ElseIf LocControleIndice(2) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(3)) Then         ' Tópico 5.1 carrega somente 4.7
                                .lstSelecao.Selected(LocControleIndice(2)) = True
                            End If
                            ' This runs after the re-selection above, so 5.1 and positions 5 to 8
                            ' always end in the same state.
                            If .lstSelecao.Selected(LocControleIndice(2)) Then
                                .lstSelecao.Selected(LocControleIndice(5)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = True
                                .lstSelecao.Selected(LocControleIndice(7)) = True
                                .lstSelecao.Selected(LocControleIndice(8)) = True      ' 5.1.17
                            Else
                                .lstSelecao.Selected(LocControleIndice(5)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = False
                                .lstSelecao.Selected(LocControleIndice(7)) = False
                                .lstSelecao.Selected(LocControleIndice(8)) = False     ' 5.1.17
                            End If
                        ElseIf LocControleIndice(4) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(.lstSelecao.ListIndex) Then  ' Tópico 3.2 carrega somente 3.1
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                        ElseIf LocControleIndice(5) = .lstSelecao.ListIndex Then
                            ' Any remuneration subtopic switches 5.1 and the whole group with it.
                            ' Clearing one also clears 5.1, even while 4.7 stays selected.
                            If .lstSelecao.Selected(LocControleIndice(5)) Then
                                .lstSelecao.Selected(LocControleIndice(2)) = True  ' Tópicos da remuneração carregam somente 5.1
                                .lstSelecao.Selected(LocControleIndice(6)) = True
                                .lstSelecao.Selected(LocControleIndice(7)) = True
                                .lstSelecao.Selected(LocControleIndice(8)) = True  ' 5.1.17
                            Else
                                .lstSelecao.Selected(LocControleIndice(2)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = False
                                .lstSelecao.Selected(LocControleIndice(7)) = False
                                .lstSelecao.Selected(LocControleIndice(8)) = False     ' 5.1.17
                            End If
                        ElseIf LocControleIndice(6) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(6)) Then
                                .lstSelecao.Selected(LocControleIndice(2)) = True  ' Tópicos da remuneração carregam somente 5.1
                                .lstSelecao.Selected(LocControleIndice(5)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(7)) = True
                                .lstSelecao.Selected(LocControleIndice(8)) = True      ' 5.1.17
                            Else
                                .lstSelecao.Selected(LocControleIndice(2)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(5)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(7)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(8)) = False     ' 5.1.17
                            End If
                        ElseIf LocControleIndice(7) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(7)) Then
                                .lstSelecao.Selected(LocControleIndice(2)) = True  ' Tópicos da remuneração carregam somente 5.1
                                .lstSelecao.Selected(LocControleIndice(5)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(8)) = True      ' 5.1.17
                            Else
                                .lstSelecao.Selected(LocControleIndice(2)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(5)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(8)) = False     ' 5.1.17
                            End If
                        ElseIf LocControleIndice(8) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(8)) Then
                                .lstSelecao.Selected(LocControleIndice(2)) = True  ' Tópicos da remuneração carregam somente 5.1
                                .lstSelecao.Selected(LocControleIndice(5)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = True      ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(7)) = True      ' Tópicos da remuneração carregam automaticamente
                            Else
                                .lstSelecao.Selected(LocControleIndice(2)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(5)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(6)) = False     ' Tópicos da remuneração carregam automaticamente
                                .lstSelecao.Selected(LocControleIndice(7)) = False     ' Tópicos da remuneração carregam automaticamente
                            End If
                        End If
                    End If
                Else
                    ' Same links as above, without the remuneration group; positions 5 to 8 are
                    ' never changed here.
                    If .chkDIRF.Value = vbChecked Then
                        If LocControleIndice(3) = .lstSelecao.ListIndex Then
                            'Verifica se o item selecionado é o Tópico 4.7
                            If .lstSelecao.Selected(.lstSelecao.ListIndex) And Left(.lstSelecao.Text, 3) = "4.7" Then
                                If Left(.lstSelecao.List(LocControleIndice(1)), 3) = "3.1" Then      ' Tópico 3.1 carrega somente se o item 4.7 estiver selecionado
                                    .lstSelecao.Selected(LocControleIndice(1)) = True
                                End If
                                If Left(.lstSelecao.List(LocControleIndice(2)), 3) = "5.1" Then      ' Tópico 5.1 carrega somente se o item 4.7 estiver selecionado
                                    .lstSelecao.Selected(LocControleIndice(2)) = True
                                End If
                                If .chkTodos.Value = vbUnchecked Then
                                    supSMsgBox("O tópico 4.7 está relacionado aos tópicos 3.1 e 5.1, que também serão atualizados!", vbExclamation)
                                End If
                            End If
                        ElseIf LocControleIndice(1) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(3)) Then         ' Tópico 3.1 carrega somente 4.7
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                            If .lstSelecao.Selected(LocControleIndice(4)) Then         ' Tópico 3.1 carrega somente 3.2
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                        ElseIf LocControleIndice(2) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(LocControleIndice(3)) Then         ' Tópico 5.1 carrega somente 4.7
                                .lstSelecao.Selected(LocControleIndice(2)) = True
                            End If
                        ElseIf LocControleIndice(4) = .lstSelecao.ListIndex Then
                            If .lstSelecao.Selected(.lstSelecao.ListIndex) Then  ' Tópico 3.2 carrega somente 3.1
                                .lstSelecao.Selected(LocControleIndice(1)) = True
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                'TRATAMENTO DE ERRO
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub
    Public Sub lstSelecao_DblClick()
        With Me
            Try
                ' The toggle follows chkTodos, not the actual selection, so a partly selected list
                ' with chkTodos unchecked becomes fully selected.
                If .chkTodos.Value = vbChecked Then
                    .chkTodos.Value = vbUnchecked
                    For x = 0 To .lstSelecao.ListCount - 1
                        .lstSelecao.Selected(x) = False
                    Next x
                Else
                    .chkTodos.Value = vbChecked
                    For x = 0 To .lstSelecao.ListCount - 1
                        .lstSelecao.Selected(x) = True
                    Next x

                End If

            Catch ex As Exception
                'TRATAMENTO DE ERRO
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub
    Public Sub lstSelecao_Leave()
        With Me
            Try
                ' A failed validation leaves chkTodos as it was.
                If supValidaCampo(.lstSelecao) = False Then
                    Exit Sub
                End If
                'TOTALIZADORES
                locCount1 = 0
                For x = 0 To .lstSelecao.ListCount - 1
                    If .lstSelecao.Selected(x) = True Then
                        locCount1 += 1
                    End If
                Next x

                ' An empty list counts 0 of 0, which checks chkTodos.
                If locCount1 = .lstSelecao.ListCount Then
                    .chkTodos.Value = vbChecked
                Else
                    .chkTodos.Value = vbUnchecked
                End If

            Catch ex As Exception
                'TRATAMENTO DE ERRO
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Fills locArrayCategoria with the category of each pay item, so later loops can look it up by
    ''' code without another query.
    ''' </summary>
    Private Sub MontaArrayCategoria()

        'Pega a categoria da Verba nos snapshots para poder fazer o tratamento da
        'Remuneração para tributaveis e não tributáveis. Dessa forma, faz todos os
        'if's necessários dentro do próprio loop.

        glbSQL = " select cdverba, tpCategoria from Verba "

        ' Rows are read through the shared glbSnapShot, so no other query that fills it may run
        ' before the Close below.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma)

        VB6ArrayMethods.Redim6(locArrayCategoria, 0, 10000)

        While Not glbSnapShot.EOF

            ' cdVerba is the index itself, so codes must lie between 0 and 10000. If a code
            ' appears twice, the category of the last row read wins.
            locArrayCategoria(CInt(glbSnapShot("cdVerba").Value)).Value = CStr(glbSnapShot("TpCategoria").Value)

            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()
    End Sub
    Private Sub MontaArraySubTopico()

        'Algumas sequencias de Tópicos não existem na Tabela DirfTopico o que acarreta 
        'a ocorrência de dois registros não tratadas na atualização. Para corrigir o problema
        'foi criado um array de Tópicos que faz o lookup antes de começar a montagem da 
        'DirfVerbaTopico.

        If locAnoBase < 2010 Then
            glbSQL = "SELECT distinct cdTopico, cdsubTopico FROM DirfVerbaTopico"
            glbSQL = glbSQL & " WHERE dtAnoBase = " & snpTopico("DtAnoBase").Value

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma)

            VB6ArrayMethods.Redim6(locArraySubTopico, 0, 100)

            While Not glbSnapShot.EOF

                ' The key joins cdTopico and cdSubTopico as text before conversion, so topic 5
                ' with subtopic 17 becomes "517" and index 517. Before 2010 the array ends at 100,
                ' so any key above 100 raises an out-of-range error.
                locArraySubTopico(CInt(glbSnapShot("cdTopico").Value &
                                        glbSnapShot("cdSubTopico").Value)).Value = "S"

                glbSnapShot.MoveNext()
            End While
        Else
            glbSQL = "SELECT distinct DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdsubTopico, " &
                     "DirfTopico.cdTipoREgistro FROM DirfVerbaTopico, DirfTopico"
            glbSQL = glbSQL & " WHERE DirfVerbaTopico.dtAnoBase = " & snpTopico("DtAnoBase").Value
            glbSQL = glbSQL & " AND DirfVerbaTopico.dtAnoBase = DirfTopico.DtAnoBase "
            glbSQL = glbSQL & " AND DirfVerbaTopico.cdTopico = DirfTopico.cdTopico "
            glbSQL = glbSQL & " AND DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico "

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma)

            ' From 2010 keys can run up to 999. A pair is marked only when DirfTopico has a row
            ' for the same year, topic and subtopic.
            VB6ArrayMethods.Redim6(locArraySubTopico, 0, 999)

            While Not glbSnapShot.EOF

                locArraySubTopico(CInt(glbSnapShot("cdTopico").Value &
                                        glbSnapShot("cdSubTopico").Value)).Value = "S"

                glbSnapShot.MoveNext()
            End While

        End If

        glbSnapShot.Close()
    End Sub
    Private Function RetornaVersao() As Integer
        ' -1 is returned when the query fails, when no row exists, when nrVersao is null, or when
        ' reading it raises an error under Resume Next. Only the first row is read.
        RetornaVersao = -1
        On Error Resume Next
        glbSQL = "SELECT * FROM VersaoBanco"
        Dim snpVersao As DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, snpVersao) Then Exit Function
        If Not snpVersao.EOF Then
            If IsNull(snpVersao("nrVersao").Value) Then
                RetornaVersao = -1
            Else
                RetornaVersao = snpVersao("nrVersao").Value
            End If
        End If
        snpVersao.Close()
    End Function
    ''' <summary>
    ''' Checks whether the snpFunc employee returned from another company in locAnoBase, and sets
    ''' LocDtInicio, LocDtFim and LocInTransfer.
    ''' </summary>
    Private Sub TestaTransferencia()

        'Data inicial para a consulta
        LocDtInicio = VB6Methods.Format6("01/01/" & locAnoBase, "dd/mm/yyyy", 0, 0)
        'Data final para a consulta
        LocDtFim = VB6Methods.Format6("31/12/" & locAnoBase, "dd/mm/yyyy", 0, 0)

        'A variável assumirá o 'T" quando o funcionário estiver transferindo de uma empresa para outra dentro do período solicitado, ou seja: na data inicial que foi
        'solicitada pelo usuário. Caso seja vazio, não estiver transferindo.
        LocInTransfer.Value = ""

        'Verifica se o funcionário está na situação de retorno de transferencia de uma empresa para a outra.
        'Caso esteja dentro do ano-base informado, será informado todas as verbas da nova empresa e as verbas da outra empresa até o momento da transferencia, sendo que:
        'Quando o campo "journal" estiver "C"  será informado o código da empresa onde estiver atualizando todos os valores daquela verba (código, descrição e quantidade.
        'Quando o campo "journal" estiver "D"  será informado o código da empresa onde estiver atualizando todos os valores referentes aquele pagamento que o funcionário ficou na outra empresa.

        glbSQL = "SELECT  DtTransferencia, inTransferencia, InServico "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFunc("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFunc("sqContrato").Value

        ' LocDtInicio still holds 1 January here, so this compares against locAnoBase itself.
        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & VB.Year(VB6Methods.CDate6(LocDtInicio))
        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        'Retorno de Transferência
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""

        ' On a failed query the dates keep the year bounds and LocInTransfer stays empty, because
        ' both were set above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma) Then Exit Sub
        While Not glbSnapShot.EOF
            If glbSnapShot("InServico").Value <> "A" Then
                ' LocInTransfer ends with the inTransferencia value of the last row not in service
                ' "A", such as "D" or "O", not only "T" or empty. "T" is set only on the early
                ' exits.
                LocInTransfer.Value = glbSnapShot("inTransferencia").Value
                If glbSnapShot("inTransferencia").Value = "D" Then
                    If VB.Year(VB6Methods.CDate6(LocDtInicio)) >= VB.Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso VB.Year(VB6Methods.CDate6(LocDtInicio)) > VB.Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                        glbSnapShot.Close()
                        LocInTransfer.Value = "T"
                        Exit Sub
                    End If
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                    If VB.Year(VB6Methods.CDate6(LocDtInicio)) <= VB.Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                        If VB.Year(VB6Methods.CDate6(LocDtInicio)) < VB.Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                            glbSnapShot.Close()
                            LocInTransfer.Value = "T"
                            Exit Sub
                        Else
                            ' For an "O" row in the base year, LocDtInicio then holds the transfer
                            ' date instead of 1 January.
                            LocDtInicio = VB6Methods.Format6(glbSnapShot("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
                        End If
                    End If
                End If
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

    End Sub
    ''' <summary>
    ''' Caches, per month of PdtPagamento, the amount of the pay item returned for 1114 and the
    ''' employee's cdVinculoEmpregaticio.
    ''' </summary>
    Private Sub Trata1189IRAdto(ByVal PdtPagamento As String)
        Dim snpFicha As DAORecordset = Nothing

        ' A month counts as loaded only when its value is nonzero, so a month with no row or a
        ' zero amount is queried again on every call. The slot is chosen by month alone (1 to 12),
        ' so the same month in different years shares one slot.
        If locValor1114IRAdto(Month(CDate(PdtPagamento))) = 0 Then
            locCdVerba1114 = VerificaVinculoVerba(CShort(snpFunc("cdVinculoEmpregaticio").Value), 1114, "D")
            glbSQL = "SELECT top 1 FichaFinanceira.TpCalculo,"
            glbSQL = glbSQL & " FichaFinanceira.dtCompetencia, FichaFinanceira.dtPagamento,"
            glbSQL = glbSQL & " FichaFinanceira.inRetificacao, FichaFinanceira.vlMensal"

            glbSQL = glbSQL & " From FichaFinanceira"
            glbSQL = glbSQL & " Where (FichaFinanceira.cdmatricula = " & snpFunc("cdMatricula").Value
            glbSQL = glbSQL & "  and FichaFinanceira.sqcontrato = " & snpFunc("sqContrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.cdVerba = " & locCdVerba1114 & ")"
            glbSQL = glbSQL & " and (year(FichaFinanceira.dtPagamento) = " & Year(CDate(PdtPagamento)) & ")"
            glbSQL = glbSQL & " and (month(FichaFinanceira.dtPagamento) = " & Month(CDate(PdtPagamento)) & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 8) "
            glbSQL = glbSQL & " and (FichaFinanceira.sqHabilitacao > 0) "
            ' With top 1 and descending order, only the latest payment in that month is taken.
            glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtPagamento DESC"

            ' On failure the month slot stays 0 and is retried on the next call.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, snpFicha) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If Not snpFicha.EOF Then
                locValor1114IRAdto(Month(CDate(PdtPagamento))) = snpFicha("vlMensal").Value
            End If
            snpFicha.Close()

        End If
    End Sub
    Private Sub VerificaAcessoEmpresa()
        'Le tabela e verifica acesso à empresa pesquisada
        glbSQL = "SELECT * FROM RolEmpresas"
        glbSQL = glbSQL & " WHERE CdEmpresa = " & LoccdEmpresa
        Dim snpAcesso As DAORecordset = Nothing
        ' Access is read from RolEmpresas in glbDatabase, while VerificaOutrasEmpresas lists the
        ' companies from glbDataBaseEmpresa.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, snpAcesso) Then Exit Sub
        ' locErroAcesso is reset only after the query succeeds; if the query fails, the previous
        ' value remains.
        locErroAcesso = 0
        If snpAcesso.EOF Then
            supSMsgBox("Acesso negado à empresa " & LoccdEmpresa & ".", vbExclamation)
            snpAcesso.Close()
            ' -1 marks a company with no RolEmpresas row, and no other databases are opened in
            ' that case.
            locErroAcesso = -1
            Exit Sub
        Else
            AbreBancoOutrasEmpresas()
        End If
        snpAcesso.Close()
    End Sub
    ''' <summary>
    ''' Checks access to every company listed except the current one.
    ''' </summary>
    Private Sub VerificaOutrasEmpresas()

        'VERIFICA EMPRESAS PARA QUAL ACUMULARA OS LANCAMENTOS ENCONTRADOS
        Me.pnlProcesso.Visible = True
        Me.pnlProgresso.Visible = True

        Me.pnlProgresso.FloodPercent = 0
        Me.pnlProcesso.Caption = "Aguarde...Verificando Instalação de Agrupadas."

        If supAmbienteDesktop() Then
            ' Repaints so the new caption shows before the loop runs; this happens only in the
            ' desktop environment.
            CObj(pnlProcesso).Refresh()
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        glbSQL = "SELECT * FROM RolEmpresas"

        Dim snpEmpresas As DAORecordset = Nothing
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, snpEmpresas) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim i As Short = 1
        While Not snpEmpresas.EOF

            'Controle de percentual
            glbItemSelect = (i * 100) / snpEmpresas.RecordCount()
            Me.pnlProgresso.FloodPercent = glbItemSelect
            i += 1
            If snpEmpresas("cdEmpresa").Value <> glbCdEmpresa Then
                LoccdEmpresaOutra = snpEmpresas("cdEmpresa").Value
                VerificaAcessoEmpresa()
                ' A nonempty lblMensagem ends the loop early. The panels are still hidden and the
                ' recordset closed below.
                If Me.lblMensagem.Caption <> "" Then Exit While
            End If
            snpEmpresas.MoveNext()
        End While
        Me.pnlProcesso.Visible = False
        Me.pnlProgresso.Visible = False

        snpEmpresas.Close()
        ' Restored so that code running after this sees the current company again.
        LoccdEmpresaOutra = glbCdEmpresa
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
