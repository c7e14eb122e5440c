' Prints a per-cargo report of budgeted and occupied vacancies for the selected employees.
' ImprimeGeral first builds a query over the company database, optionally joined by UNION to rows
' taken from financial headers, and hands the open snpFuncionario recordset to
' ProcessaFuncionarios. It then reads the table named in locNomeTabela from the work database,
' sorted by cargo, and walks it row by row to print detail lines, blank vacancy slots and totals.
' Class-level loc* fields hold the previous cargo, lotação and situation and the running counters,
' and helpers such as QuebraLotacao, Analisar_Quebra_De_Cargo and TotalGeral share them, so they
' must run in the order the loop calls them. Any temporary work table is dropped in the cleanup
' block at the end.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs in two phases. The first selects employees into snpFuncionario for
    ''' ProcessaFuncionarios. The second reads the processed table, printing cargo, lotação and
    ''' situation breaks, one line per vacancy (real or blank), and lotação and overall totals. It
    ''' returns early without printing when a recordset cannot be opened.
    ''' </summary>
    Private Sub ImprimeGeral()

        Dim wSqVaga As Short
        Dim wRecordSet As DAORecordset

        Dim wLinha As String

        Dim wQueryCargo As String
        Dim wQueryComp As String

        Dim wVagaTotal As Short
        Dim wOcupadas As Short
        Dim wCargoQueb As Boolean
        Dim i As Short

        Dim wNomeBanco As String
        Dim wCdMatriculaControle As String

        Dim wHaCargoCupa As Boolean

        ' The database name from the company ODBC connect string's DATABASE parameter (default "")
        ' is used later to reach the company CARGO and QUADRO_VAGAS tables by three-part name from
        ' a query that runs on the work database.
        wNomeBanco = supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

        wHaCargoCupa = False
        wCdMatriculaControle = ""

        ' With no organograma chosen, the main one is used and the report is forced into analytic
        ' (detailed) mode, because -1 is True for the inAnalitico checks below.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = -1
        End If

        ' This mask is later passed to supEditaMascara to format each cdLotacao for the lotação
        ' heading lines.
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = 0
        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' Choosing cargo types switches on the UNION branch below and clears inFuncao, so the
        ' function flag no longer decides on its own whether a work table is built.
        If SelecionouTipoCargo() = True Then
            wHaCargoCupa = True
            dadosSelecaoFuncionario.inFuncao = 0
        End If

        locTabelaWork = "Funcionario"
        ' When either flag is nonzero, the query reads from a temporary work table instead of
        ' Funcionario. The table is named "Work" plus the Timer6 value formatted to six digits, so
        ' a Timer6 value of 45296.7 gives Work045297.
        If dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
            modGPLIB.subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' First branch: active employees with their lotação, cargo, cargo type and employment
        ' link. The cargo comes from Funcionario.cdCargo, and cargos deactivated before dtAte are
        ' excluded.
        wQueryCargo = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, "
        wQueryCargo = wQueryCargo & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, Funcionario.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, Funcionario.dtAdmissao, Funcionario.nrNivelCargo, Cargo.ID as IdCargo, Lotacao.ID as idLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
        wQueryCargo = wQueryCargo & " FROM Funcionario, Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio"
        wQueryCargo = wQueryCargo & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
        wQueryCargo = wQueryCargo & " and Funcionario.cdLocal = Lotacao.cdLocal"
        wQueryCargo = wQueryCargo & " and Cargo.cdCargo = Funcionario.cdCargo"
        wQueryCargo = wQueryCargo & " and (Cargo.dtDesativacao IS NULL"
        ' Dates are written as #mm/dd/yyyy# literals. Month comes first whatever the locale,
        ' because the format string fixes the order.
        wQueryCargo = wQueryCargo & " or Cargo.dtDesativacao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"

        ' With cargo types selected, the join to TipoCargo is wrapped in parentheses together with
        ' an IN list of the selected type codes.
        If wHaCargoCupa = True Then
            wQueryCargo = wQueryCargo & " and (Cargo.tpCargo = TipoCargo.cdTipoCargo"
            wQueryCargo = wQueryCargo & " and TipoCargo.cdTipoCargo in ("
            For i = 0 To lstTipoCargo.ListCount - 1
                If lstTipoCargo.Selected(i) = True Then
                    ' Each selected list item must contain "-# ". The text after it is converted
                    ' to Short, so an item "ABC -# 12" adds "12,".
                    wQueryCargo = wQueryCargo & CShort(Mid(lstTipoCargo.List(i), InStr(lstTipoCargo.List(i), "-# ") + 3)) & ","
                End If
            Next
            ' Drops the trailing comma left by the last appended code before the list is closed.
            wQueryCargo = Mid(wQueryCargo, 1, VB6Methods.Len6(wQueryCargo) - 1)
            wQueryCargo = wQueryCargo & "))"
            dadosSelecaoFuncionario.inFuncao = 0
        Else
            wQueryCargo = wQueryCargo & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
        End If

        wQueryCargo = wQueryCargo & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
        ' Lotações are limited to glbcdOrganogramaPrincipal, not to the organograma held in
        ' dadosSelecaoFuncionario.
        wQueryCargo = wQueryCargo & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

        ' Appends the filter built by funSQLSelecao for the current selection against the table
        ' named in locTabelaWork. That is why the name must be set before this call.
        wQueryCargo = wQueryCargo & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' When a work table is in use, the finished query goes through
        ' subTabWorkFuncionarioSubstituicao with that table's name, and its result replaces the
        ' query.
        If locTabelaWork <> "Funcionario" Then
            wQueryCargo = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, wQueryCargo)
        End If

        wQueryComp = ""
        ' The second branch picks up employees whose financial header (tpRegistro 1) for the
        ' competence dtDe carries a cargo of the selected types. Its cargo column comes from
        ' FICHAFINANCEIRAHEADER rather than Funcionario. UNION merges identical rows from both
        ' branches.
        If wHaCargoCupa = True Then
            wQueryComp = " UNION "
            wQueryComp = wQueryComp & " SELECT distinct  Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, "
            wQueryComp = wQueryComp & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, FICHAFINANCEIRAHEADER.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, Funcionario.dtAdmissao, Funcionario.nrNivelCargo, Cargo.ID as IdCargo, Lotacao.ID as idLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
            wQueryComp = wQueryComp & " FROM Funcionario, Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio"
            wQueryComp = wQueryComp & " , FICHAFINANCEIRAHEADER "
            wQueryComp = wQueryComp & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
            wQueryComp = wQueryComp & " and Funcionario.cdLocal = Lotacao.cdLocal"
            ' Unlike the first branch, the cargo join here goes through the header's cdCargo. This
            ' lets a person appear under the cargo recorded for that competence even if their
            ' current cargo differs.
            wQueryComp = wQueryComp & " and Cargo.cdCargo = FICHAFINANCEIRAHEADER.cdCargo"
            wQueryComp = wQueryComp & " and FICHAFINANCEIRAHEADER.tpRegistro = 1 "
            wQueryComp = wQueryComp & " and FICHAFINANCEIRAHEADER.dtCompetencia = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#"
            wQueryComp = wQueryComp & " and FICHAFINANCEIRAHEADER.cdMatricula = Funcionario.cdmatricula"
            wQueryComp = wQueryComp & " and FICHAFINANCEIRAHEADER.sqContrato = Funcionario.sqContrato"
            wQueryComp = wQueryComp & " and (Cargo.dtDesativacao IS NULL"
            wQueryComp = wQueryComp & " or Cargo.dtDesativacao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"

            wQueryComp = wQueryComp & " and (Cargo.tpCargo = TipoCargo.cdTipoCargo"
            wQueryComp = wQueryComp & " and TipoCargo.cdTipoCargo in ("
            For i = 0 To lstTipoCargo.ListCount - 1
                If lstTipoCargo.Selected(i) = True Then
                    wQueryComp = wQueryComp & CShort(Mid(lstTipoCargo.List(i), InStr(lstTipoCargo.List(i), "-# ") + 3)) & ","
                End If
            Next
            wQueryComp = Mid(wQueryComp, 1, VB6Methods.Len6(wQueryComp) - 1)
            wQueryComp = wQueryComp & "))"

            wQueryComp = wQueryComp & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
            wQueryComp = wQueryComp & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
            ' locTabelaWork is set again for this branch, so the UNION part gets its own filter
            ' and, if needed, its own work table, built the same way as the first.
            locTabelaWork = "Funcionario"

            If dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                modGPLIB.subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            wQueryComp = wQueryComp & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            If locTabelaWork <> "Funcionario" Then
                wQueryComp = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, wQueryComp)
            End If

        End If
        ' wQueryComp stays empty unless cargo types were selected, so the combined query is the
        ' first branch alone in that case.
        If Trim(wQueryComp) <> "" Then
            wQueryCargo = wQueryCargo & wQueryComp
        End If

        ' snpFuncionario must remain open until ProcessaFuncionarios returns. It is closed only
        ' afterwards, at the end of the first phase.
        If Not supCreateRecordset(wQueryCargo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAbertoSomenteLeitura, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        Dim wEntrouAtivo As Boolean
        wEntrouAtivo = False

        glbRelatorioCancelado = False
        glbBotaoCancela = -1

        ' The progress window is shown and DoEvents6 lets it paint before the long processing
        ' call. LocMantemFormAberto is set to True for the duration of the call and reset right
        ' after.
        InstanciaProgressoCria("Processando", 1, False)
        VB6Methods.DoEvents6()
        LocMantemFormAberto = True

        Call ProcessaFuncionarios()

        InstanciaProgressoDestroi()
        LocMantemFormAberto = False

        locMatriculaComVacancia = False

        snpFuncionario.Close()

        ' Second phase: reads the table named in locNomeTabela (alias TEMP) from the work
        ' database.
        wQueryCargo = "Select * from " & locNomeTabela & " TEMP"
        If chkImprimeQuadroOrcadas.Value = 1 Then
            ' The join to the company database's CARGO table is added only when budgeted positions
            ' are requested, because the EXISTS test below needs C.ID.
            wQueryCargo = wQueryCargo & " INNER JOIN " & wNomeBanco & ".dbo.CARGO C"
            wQueryCargo = wQueryCargo & "    ON C.ID = TEMP.idCargo"
        End If
        ' wEntrouAtivo is True when WHERE has just been written with no condition after it yet.
        ' Traced cases: budget checked with cargos gives "WHERE exists(...) AND TEMP.cdCargo In
        ' (...) AND Coalesce..."; budget checked without cargos gives "WHERE exists(...) AND
        ' Coalesce..."; cargos only gives "WHERE TEMP.cdCargo In (...) AND Coalesce..."; neither
        ' gives "WHERE Coalesce...".
        If chkImprimeQuadroOrcadas.Value = 1 Or VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            wQueryCargo = wQueryCargo & " WHERE "
            wEntrouAtivo = True
        End If
        If chkImprimeQuadroOrcadas.Value = 1 Then
            ' Keeps only cargos that have at least one row in QUADRO_VAGAS.
            wQueryCargo = wQueryCargo & " exists (select id from " & wNomeBanco & ".dbo.QUADRO_VAGAS QV"
            wQueryCargo = wQueryCargo & " where QV.IDF_CARGO = C.ID)"
            wEntrouAtivo = False
        End If
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 And chkImprimeQuadroOrcadas.Value <> 1 And wEntrouAtivo = False Then
            wQueryCargo = wQueryCargo & " AND "
        ElseIf VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 And chkImprimeQuadroOrcadas.Value = 1 And wEntrouAtivo = False Then
            wQueryCargo = wQueryCargo & " AND "
        ElseIf VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) = 0 And chkImprimeQuadroOrcadas.Value = 1 And wEntrouAtivo = False Then
            wQueryCargo = wQueryCargo & " AND "
        End If
        ' SelecaoCargo is read from index 1 to its upper bound. Each entry's first four
        ' characters, trimmed, are the cargo code, so an entry starting " 125" adds 125. The list
        ' ends with "AND" so the date condition can follow.
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            wQueryCargo = wQueryCargo & " TEMP.cdCargo In ("
            For i = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
                If i > 1 Then
                    wQueryCargo = wQueryCargo & ", "
                End If
                wQueryCargo = wQueryCargo & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(i), 1, 4))
            Next
            wQueryCargo = wQueryCargo & ") AND"
        End If
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) = 0 And chkImprimeQuadroOrcadas.Value <> 1 Then
            wQueryCargo = wQueryCargo & " WHERE "
        End If
        ' A missing dtFuncaoFim counts as far in the future, so open-ended rows always pass. A row
        ' whose function ended before dtAte is dropped.
        wQueryCargo = wQueryCargo & " Coalesce(TEMP.dtFuncaoFim, '12-31-2999') >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
        ' The same "-# " parsing as the first query narrows TEMP to the selected cargo types.
        If SelecionouTipoCargo() = True Then
            wQueryCargo = wQueryCargo & " AND TEMP.cdTipoCargo in ("
            For i = 0 To lstTipoCargo.ListCount - 1
                If lstTipoCargo.Selected(i) = True Then
                    wQueryCargo = wQueryCargo & CShort(Mid(lstTipoCargo.List(i), InStr(lstTipoCargo.List(i), "-# ") + 3)) & ","
                End If
            Next
            wQueryCargo = Mid(wQueryCargo, 1, VB6Methods.Len6(wQueryCargo) - 1)
            wQueryCargo = wQueryCargo & ") "
        End If

        ' Both sort orders keep all rows of a cargo together, which the cargo-break logic in the
        ' loop relies on. "A" sorts cargos by description and otherwise by code. Analytic
        ' alphabetic mode sorts people by name within a cargo.
        If dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                wQueryCargo = wQueryCargo & " ORDER BY TEMP.dsCargo, TEMP.cdcargo, TEMP.nmFuncionario, TEMP.cdmatricula"
            Else
                wQueryCargo = wQueryCargo & " ORDER BY TEMP.cdCargo, TEMP.cdMatricula, TEMP.nmFuncionario"
            End If
        Else
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                wQueryCargo = wQueryCargo & " ORDER BY TEMP.dsCargo, TEMP.cdCargo, TEMP.cdmatricula"
            Else
                wQueryCargo = wQueryCargo & " ORDER BY TEMP.cdCargo, TEMP.cdMatricula, TEMP.nmFuncionario"
            End If
        End If

        If Not supCreateRecordset(wQueryCargo, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpAbertoSomenteLeitura, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' With no rows, a message is shown and control jumps straight to cleanup, so no report is
        ' started.
        If snpRelatorio.EOF = True Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo TratamentoErro
        End If

        If supInicializaRelatorio(92, "<@" & glbNomeEmpresa & "@><@ @><@Data Ref. " & VB6Methods.Format6(LocDataReferencia, "mm/yyyy") & "@>") = False Then
            GoTo TratamentoErro
        End If

        locTotalOrcadas = 0
        locTotalOcupadas = 0
        locTotalOrcadasRel = 0
        locTotalOcupadasRel = 0
        locImprimeTotal = True

        ' locLinha is a 132-column buffer filled by supMontaLinha and emitted by supImprimeLinha.
        ' glbSaltouPagina starts True so the first row prints its headings.
        locLinha = Space(132)
        glbSaltouPagina = True

        locCdCargoAnterior = 0

        locVlrTotalCargo = 0

        locSaltarDePagina = 0
        locQuebrouCargo = 0
        locOcupadasLotacao = 0
        locOrcadasLotacao = 0

        ' When cargo breaks are enabled, the first cargo is announced to Analisar_Quebra_De_Cargo
        ' before any row is printed.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If

        ' Primes the first cargo's state: vacancy sequence 1, budgeted count up to
        ' LocDataReferencia, occupied count and whether the cargo is controlled by the vacancy
        ' table. The loop's break test then only fires when the cargo changes.
        If snpRelatorio.EOF = False Then
            locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
            locCargoAnt = snpRelatorio("cdCargo").Value
            wSqVaga = 1
            wVagaTotal = locQuadroVagas.RetornaQuantidadeVagas(snpRelatorio("cdCargo").Value, LocDataReferencia, "<=")
            wOcupadas = locQuadroVagas.RetornaQuantidadeVagasOcupadas(snpRelatorio("cdCargo").Value, LocDataReferencia)
            wCargoQueb = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value)

            locVagasOrcadasCargo = wVagaTotal
            locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
            ' locTotalOcupadas takes the current cargo's occupied count, while locTotalOrcadas
            ' adds up budgeted counts across cargos.
            locTotalOcupadas = wOcupadas
        End If

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit Do

            ' A change of cargo type sets locCargoAnt to -2 so the cargo break below fires even
            ' when the new type starts with the same cargo code. locSituacaoAnt -1 forces the
            ' situation heading to reprint.
            If locTipoCargoAnt <> snpRelatorio("cdtipocargo").Value Then
                locSituacaoAnt = -1
                locCargoAnt = -2
            End If

            ' Before moving to the new cargo, analytic reports fill the previous cargo's unused
            ' slots with blank lines. For a controlled cargo with 5 budgeted, 3 occupied and
            ' wSqVaga at 4, slots 4 and 5 are printed as underscores. If no occupied vacancy was
            ' counted, filling starts at 1.
            If locCargoAnt <> snpRelatorio("cdCargo").Value Then
                locSituacaoAnt = -1
                If dadosSelecaoFuncionario.inAnalitico Then
                    If wCargoQueb = True And chkLinhaVaga.Value = 1 Then
                        Dim SqVagaFinal As Short
                        ' The last slot is the larger of occupied and budgeted, so an
                        ' over-occupied cargo still gets a slot line for each occupant.
                        SqVagaFinal = If(wOcupadas > wVagaTotal, CShort(wOcupadas), CShort(wVagaTotal))
                        If locVagasOcupadasCargo = 0 Then
                            wSqVaga = 1
                        End If
                        For i = wSqVaga To SqVagaFinal
                            supMontaLinha(locLinha, VB6Methods.Format6(i, "####"), 4, "D", 10)
                            supMontaLinha(locLinha, "______-_", 8, "D", 16)
                            supMontaLinha(locLinha, "/__", 3, "E", 24)
                            supMontaLinha(locLinha, VB6Methods.String6(30, "_"), 30, "E", 28)
                            supImprimeLinha(locLinha)
                            VerificaImpressaoCabecalho()
                        Next
                    End If
                End If
                ' QuebraLotacao runs while locCargoAnt and locLotacaoAnt still hold the previous
                ' group's values. They are replaced only after it returns.
                QuebraLotacao()
                locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
                locCargoAnt = snpRelatorio("cdCargo").Value
                ' Clearing locLotacaoAnt makes the first row of the new cargo print its lotação
                ' heading even when the lotação is unchanged.
                locLotacaoAnt = ""
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                wSqVaga = 1
                wVagaTotal = locQuadroVagas.RetornaQuantidadeVagas(snpRelatorio("cdCargo").Value, LocDataReferencia, "<=")
                wOcupadas = locQuadroVagas.RetornaQuantidadeVagasOcupadas(snpRelatorio("cdCargo").Value, LocDataReferencia)
                wCargoQueb = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value)

                locVagasOrcadasCargo = If(wOcupadas > wVagaTotal, wOcupadas, wVagaTotal)
                locVagasOrcadasCargo = wVagaTotal
                locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
                locTotalOcupadas = wOcupadas
            End If

            ' With both cargo break and lotação-within-cargo sequencing on,
            ' Analisar_Quebra_De_Cargo is also called for every row, not just at cargo changes.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    ' Character 12 is the form-feed control character, so writing it starts a new
                    ' page. The flags are then set so headings reprint.
                    wLinha = VB6VariantMethods.Chr6(CShort(12))
                    supImprimeLinha(wLinha)
                    glbSaltouPagina = True
                    locSaltarDePagina = 0
                    locImprimeCabecalho = True
                End If
            End If

            If glbRelatorioCancelado Then Exit Do
            ' On a fresh page, or when headings are requested, the cargo name is printed according
            ' to the break options. Mid-page heading requests are first separated by two blank
            ' lines. Otherwise the name is printed only when locQuebrouCargo is set.
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False
                If glbSaltouPagina = False Then
                    wLinha = ""
                    supImprimeLinha(wLinha)
                    wLinha = ""
                    supImprimeLinha(wLinha)
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        If locNivelCabecalho = 0 Then
                            Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, modGPLIB.LeituraCargo(snpRelatorio("cdCargo").Value))
                        End If
                    Else
                        Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, modGPLIB.LeituraCargo(snpRelatorio("cdCargo").Value))
                    End If

                End If
            Else
                If locQuebrouCargo Then
                    Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, modGPLIB.LeituraCargo(snpRelatorio("cdCargo").Value))
                End If
            End If

            ' A lotação heading (masked code, "-", description) is printed when the lotação
            ' changes and the option is on. The previous lotação's totals are closed first by
            ' QuebraLotacao.
            If locLotacaoAnt <> snpRelatorio("cdLotacao").Value And optImprimeLotacao.Value Then
                QuebraLotacao()
                VerificaImpressaoCabecalho()
                supMontaLinha(locLinha, supEditaMascara(snpRelatorio("cdLotacao").Value, LocMascara) & "-" & modGPLIB.LeituraLotacao(snpRelatorio("cdLotacao").Value, glbcdOrganogramaPrincipal), 80, "E", 1)
                supImprimeLinha(locLinha)
                locLotacaoAnt = snpRelatorio("cdLotacao").Value
            End If

            If glbRelatorioCancelado Then Exit Do

            If snpRelatorio("cdMatricula").Value > 0 Then
                ' A row counts as occupied when it has a matricula, is neither type 2 nor type 3,
                ' has no vacancy in dtDe..dtAte, and is not the same cargo;matricula;contrato key
                ' as the last counted row (e.g. "12;3456;1"). Because only the last key is
                ' remembered, only consecutive repeats are skipped.
                If snpRelatorio("cdTipoRegistro").Value <> 2 And snpRelatorio("cdTipoRegistro").Value <> 3 And funMatriculaPossuiVacancia(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdCargo").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) = False And wCdMatriculaControle <> snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value Then
                    locOcupadasLotacao = locOcupadasLotacao + 1
                    locVagasOcupadasCargo = locVagasOcupadasCargo + 1
                    wCdMatriculaControle = snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value
                ElseIf snpRelatorio("cdTipoRegistro").Value = 2 Then

                End If
            End If

            ' The situation subheading prints in analytic mode whenever cdSituacaoContrato differs
            ' from the last one. Breaks reset locSituacaoAnt to -1 to force it.
            If locSituacaoAnt <> snpRelatorio("cdSituacaoContrato").Value Then
                If dadosSelecaoFuncionario.inAnalitico Then
                    supMontaLinha(locLinha, snpRelatorio("dsSituacaoContrato").Value, 50, "E", 7)
                    supImprimeLinha(locLinha)
                End If
                locSituacaoAnt = snpRelatorio("cdSituacaoContrato").Value
            End If

            If dadosSelecaoFuncionario.inAnalitico Then
                ' Rows with sqVaga 0 are printed as they come, with no gap filling. Type 2 rows
                ' print only the "Substituído por" reference to the holder's function cargo,
                ' vacancy and matricula. Type 3 rows print the function period and the holder
                ' reference, omitting the holder when it is the same matricula.
                If snpRelatorio("sqVaga").Value = 0 Then
                    If snpRelatorio("cdMatricula").Value > 0 Then
                        If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)

                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            Else

                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                        supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                    End If

                                End If

                            End If

                            supImprimeLinha(locLinha)
                            ' A non-blank locMarca adds a "Vacância" line with the absence start
                            ' and end dates held in locDtInicioAfastamento and locDtFimfastamento.
                            ' These fields are set outside this method.
                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha)
                                supMontaLinha(locLinha, VB6Methods.Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                supImprimeLinha(locLinha)
                            End If
                        Else
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 5)
                            supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 13)
                            ' The name is cut to 26 characters and prefixed with locMarca inside a
                            ' 30-column field.
                            supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)
                            supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                            If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            End If
                            supImprimeLinha(locLinha)
                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha)
                                supMontaLinha(locLinha, VB6Methods.Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                supImprimeLinha(locLinha)
                            End If
                        End If
                    End If
                Else
                    ' A row whose sqVaga equals the expected slot wSqVaga is printed directly.
                    ' Otherwise the gap is filled first.
                    If wSqVaga = snpRelatorio("sqVaga").Value Then
                        If snpRelatorio("cdMatricula").Value > 0 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                                If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                    supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                Else
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                        If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                            supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                        End If

                                    End If
                                End If
                                supImprimeLinha(locLinha)
                                If Trim(locMarca) <> "" Then
                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)
                                End If
                            Else
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 5)
                                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
                                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)
                                supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                End If
                                supImprimeLinha(locLinha)
                                If Trim(locMarca) <> "" Then
                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)
                                End If
                            End If
                        End If
                    Else
                        'Quando a vaga do registro não segue a sequência, as vagas faltantes são impressas em branco
                        If chkLinhaVaga.Value = 1 Then
                            ' With wSqVaga 3 and a row at sqVaga 6, blank lines for slots 3, 4 and
                            ' 5 are printed when chkLinhaVaga is on. wSqVaga then jumps to 6.
                            For i = wSqVaga To snpRelatorio("sqVaga").Value - 1
                                supMontaLinha(locLinha, VB6Methods.Format6(i, "####"), 4, "D", 10)
                                supMontaLinha(locLinha, "______-_", 8, "D", 16)
                                supMontaLinha(locLinha, "/__", 3, "E", 24)
                                supMontaLinha(locLinha, VB6Methods.String6(30, "_"), 30, "E", 28)
                                supImprimeLinha(locLinha)
                                VerificaImpressaoCabecalho()
                            Next
                        End If
                        wSqVaga = CShort(snpRelatorio("sqVaga").Value)
                        If snpRelatorio("cdMatricula").Value > 0 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                                If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                    supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                Else
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                        If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                            supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                        End If

                                    End If
                                End If
                                supImprimeLinha(locLinha)
                                If Trim(locMarca) <> "" Then
                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)
                                End If
                            Else
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 5)
                                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
                                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)
                                supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                End If
                                supImprimeLinha(locLinha)
                            End If
                        End If
                    End If
                End If
                VerificaImpressaoCabecalho()
            End If

            ' locVlrTotalCargo counts every row read, whatever its type.
            locVlrTotalCargo = locVlrTotalCargo + 1

            VerificaImpressaoCabecalho()
            snpRelatorio.MoveNext()
            ' wSqVaga advances once per row, including sqVaga 0 and type 2 or 3 rows, so it
            ' expects the next slot after the current row.
            wSqVaga = wSqVaga + 1
        Loop

        ' After the last row, the last cargo's unused slots are filled with blank lines by the
        ' same rule as at a cargo break.
        If dadosSelecaoFuncionario.inAnalitico Then
            If wCargoQueb = True And chkLinhaVaga.Value = 1 Then
                Dim SqVagaFinal As Short
                SqVagaFinal = If(wOcupadas > wVagaTotal, CShort(wOcupadas), CShort(wVagaTotal))
                If locVagasOcupadasCargo = 0 Then
                    wSqVaga = 1
                End If
                For i = wSqVaga To SqVagaFinal
                    supMontaLinha(locLinha, VB6Methods.Format6(i, "####"), 4, "D", 10)
                    supMontaLinha(locLinha, "______-_", 8, "D", 16)
                    supMontaLinha(locLinha, "/__", 3, "E", 24)
                    supMontaLinha(locLinha, VB6Methods.String6(30, "_"), 30, "E", 28)
                    supImprimeLinha(locLinha)

                Next
            End If
        End If

        If optImprimeLotacao.Value = True Then

            ' Closes the last lotação. Budgeted comes from BuscaOrcadasLotacao for the last cargo
            ' and lotação, occupied from the running counter, and the third column is their
            ' difference: 10 budgeted and 7 occupied prints 3.
            locOrcadasLotacao = BuscaOrcadasLotacao(locCargoAnt, locLotacaoAnt)
            supMontaLinha(locLinha, "  Total da Lotação..........:", 29, "E", 1)
            supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao, "###,##0"), 7, "D", 28)
            supMontaLinha(locLinha, VB6Methods.Format6(locOcupadasLotacao, "###,##0"), 7, "D", 38)
            supMontaLinha(locLinha, VB6Methods.Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0"), 7, "D", 47)
            supImprimeLinha(locLinha)
            locOcupadasLotacao = 0
        End If

        ' Analisar_Quebra_De_Cargo is called once more, with 0, after the last row and before the
        ' overall totals.
        Analisar_Quebra_De_Cargo(0)

        Call TotalGeral()

        supFinalizaRelatorio()
' Reached after a normal finish and by GoTo when there is no data or the report can't start.
' Resume Next lets each cleanup step run even if a recordset was never opened, and a work table in
' use is then dropped.
TratamentoErro:
        On Error Resume Next
        snpRelatorio.Close()
        wRecordSet.Close()

        If locTabelaWork <> "Funcionario" Then
            modGPLIB.subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        On Error GoTo 0

        ' Restores the default mouse pointer at the end of both the normal and the jumped-to path.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
