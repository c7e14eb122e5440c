' Builds and prints the cargo vacancy report in two passes. First, a query over Funcionario,
' Pessoa, Lotacao, Cargo, TipoCargo and VinculoEmpregaticio feeds ProcessaFuncionarios. Then a
' second query reads the table named by locNomeTabela in the work database. In synthetic mode that
' second result is grouped per cargo and printed as budgeted, occupied and balance totals per
' cargo type. In analytic mode each row is printed under cargo, lotação and contract-situation
' breaks, with numbered blank lines filling gaps between vacancy numbers. Counts come from
' locQuadroVagas, while totals, previous-key values and page flags live in class fields shared
' with the helper routines.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs the whole report: selection, processing, second query, printing, then cleanup. The
    ''' report is opened with supInicializaRelatorio before any report line is printed and closed
    ''' with supFinalizaRelatorio at FIM_RELATORIO. The early exits on empty data or a failed report
    ''' start jump to FIM_PROCESSAMENTO instead, so no finalize call is made on those paths.
    ''' </summary>
    Private Sub ImprimeTipoCargo()
        Dim linha As String
        Dim arqConfig As VBLibrary.DAORecordset
        ' Next expected vacancy number inside the current cargo; it restarts at 1 on every cargo
        ' break and grows by one per row.
        Dim locVagasOcupadasMatricula As Short
        ' Occupied count for the current cargo as returned by locQuadroVagas; in synthetic mode it
        ' also includes the movement count up to month end.
        Dim locVagasOcupadasMatriculaRel As Short
        Dim locDelta As Short
        ' Budgeted vacancy count for the current cargo at LocDataReferencia.
        Dim locVagasOrcadasCargoOcupado As Short
        Dim I As Short, j As Short
        ' Result of RetornaControleQuadroVagas for the current cargo; it gates the trailing blank
        ' vacancy lines printed when the cargo closes.
        Dim ImprimiuLinhaVagaAberta As Boolean
        ' Database name taken from the ODBC connect string, used as the prefix of the three-part
        ' names CARGO and QUADRO_VAGAS in the second query.
        Dim locDatabaseCorporator As String
        ' Key "cargo;matricula;contrato" of the last row counted as occupied; it only guards
        ' against counting the same key on consecutive rows.
        Dim locChave As String
        ' Cargo type description of the group being totalled in synthetic mode; empty means no
        ' group has started yet.
        Dim locChave2 As String

        ' Reads the DATABASE entry of the connect string, with "" as the default when the entry is
        ' absent.
        locDatabaseCorporator = supRetornaParametro(modComum.glbDatabaseEmpresaODBC.Connect, "DATABASE", "")
        locChave = ""
        locChave2 = ""

        ' With inFuncao at -1 (true in VB), the Or test below holds on every call, so a work table
        ' is always built for this report.
        dadosSelecaoFuncionario.inFuncao = -1

        'SELECAO DO ORGANOGRAMA E CONFIGURACAO DO DE/ATE DO FUNCIONARIO PARA UMA TABELA TEMPORARIA
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' With no organogram chosen, the main one is used and analytic mode is switched on.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = True
        End If
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        ' Set to 0 here, so the mask-length branch just below is skipped and LocTamanhoMascara
        ' stays 0.
        locNivelCabecalho = 0
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If
        locTabelaWork = "Funcionario"

        ' A work table is needed when the end date is outside the reference month, when cedência
        ' is requested, or when the function flag is set.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table name is "Work" followed by the Timer6 value formatted to six digits, which
            ' keeps it distinct per run.
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' First query: one row per employee with the person, lotação, cargo, cargo type and
        ' employment-link data that ProcessaFuncionarios reads.
        linha = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, "
        linha = linha & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, Funcionario.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, Funcionario.dtAdmissao, Funcionario.nrNivelCargo, Cargo.ID as IdCargo, Lotacao.ID as idLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
        linha = linha & " ,TipoCargo.cdTipoCargo"
        linha = linha & " FROM Funcionario, Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio"
        linha = linha & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
        linha = linha & " and Funcionario.cdLocal = Lotacao.cdLocal"

        linha = linha & " and Cargo.cdCargo = Funcionario.cdCargo"

        linha = linha & " and (Cargo.dtDesativacao IS NULL"
        ' Keeps cargos that were never deactivated or were still active on dtAte; the date is
        ' written as a #mm/dd/yyyy# literal.
        linha = linha & " or Cargo.dtDesativacao >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

        ' glbParametro is reused here as a flag meaning "at least one cargo type is selected in
        ' lstTipoCargo".
        glbParametro = False

        For I = 0 To lstTipoCargo.ListCount - 1
            If lstTipoCargo.Selected(I) Then
                glbParametro = True
                Exit For
            End If
        Next I

        If glbParametro Then
            ' The opening parenthesis here is closed by the second ")" appended after the IN list.
            linha = linha & " and (Cargo.tpCargo = TipoCargo.cdTipoCargo"
            linha = linha & " and TipoCargo.cdTipoCargo in ("

            For I = 0 To lstTipoCargo.ListCount - 1
                If lstTipoCargo.Selected(I) Then
                    ' Each list item carries its code after the marker "-# ". For "Efetivo -# 3",
                    ' Mid starts right after the marker, and CShort turns "3" into 3.
                    linha = linha & CStr(CShort(Mid(lstTipoCargo.List(I), InStr(lstTipoCargo.List(I), "-# ") + 3))) & ","
                End If
            Next I
            ' Drops the trailing comma left by the loop: "in (1,3," becomes "in (1,3".
            linha = Mid(linha, 1, Len6(linha) - 1)
            linha = linha & "))"
        Else
            ' Without a type selection, the join to TipoCargo is still needed so that dsTipoCargo
            ' is available.
            linha = linha & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
        End If



        linha = linha & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
        ' Lotações are limited to glbcdOrganogramaPrincipal, not to the organogram chosen in the
        ' selection.
        linha = linha & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

        ' inFuncao is switched to 1 only after the work table decision, before the selection
        ' clause is built.
        dadosSelecaoFuncionario.inFuncao = 1
        linha = linha & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            ' Rewrites the query so it reads from the work table instead of Funcionario.
            linha = subTabWorkFuncionarioSubstituicao(locTabelaWork, linha)
        End If

        ' The employee recordset is opened forward-only on the company database;
        ' ProcessaFuncionarios runs while it is open, and it is closed right after.
        If Not supCreateRecordset(linha, SULibrary.modSUSQL.eLeitura.FORWARD_ONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ADO_Recordset, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        Dim LocLinhaBranco As Boolean
        LocLinhaBranco = False
        glbRelatorioCancelado = False
        glbBotaoCancela = -1
        ' A progress window is shown during processing, and DoEvents6 lets it paint before the
        ' long loop starts.
        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
        DoEvents6()
        ' LocMantemFormAberto is held true only while ProcessaFuncionarios runs and is cleared
        ' right after.
        LocMantemFormAberto = True
        ProcessaFuncionarios()
        InstanciaProgressoDestroi()
        LocMantemFormAberto = False
        locMatriculaComVacancia = False

        snpFuncionario.Close()

        'MONTAR SQL ROW A ROW

        linha = "Select * from " & locNomeTabela & " TEMP"

        ' When only cargos with a quadro de vagas are wanted, TEMP is joined to the corporate
        ' CARGO table by id.
        If chkImprimeQuadroOrcadas.Value = 1 Then
            linha = linha & " INNER JOIN " & locDatabaseCorporator & ".dbo.CARGO C"
            linha = linha & "    ON C.ID = TEMP.idCargo"
        End If

        ' LocLinhaBranco means "WHERE was written with no condition after it yet", which decides
        ' whether the cargo filter needs an AND.
        If chkImprimeQuadroOrcadas.Value = 1 Or UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            linha = linha & " WHERE "
            LocLinhaBranco = True
        End If

        If chkImprimeQuadroOrcadas.Value = 1 Then
            linha = linha & " exists (select id from " & locDatabaseCorporator & ".dbo.QUADRO_VAGAS QV"
            linha = linha & " where QV.IDF_CARGO = C.ID)"
            LocLinhaBranco = False
        End If

        ' Both branches add AND when a cargo list follows the exists test. With only a cargo list,
        ' LocLinhaBranco is still true and no AND is written. With neither filter, no WHERE is
        ' written at all.
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 And chkImprimeQuadroOrcadas.Value <> 1 And (Not LocLinhaBranco) Then
            linha = linha & " AND "
        ElseIf UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 And chkImprimeQuadroOrcadas.Value = 1 And (Not LocLinhaBranco) Then
            linha = linha & " AND "
        End If

        If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            linha = linha & " TEMP.cdCargo In ("

            ' SelecaoCargo is read from index 1; each entry's first four characters, trimmed, are
            ' the cargo code, so "  12 - Analista" gives 12.
            For j = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
                If j > 1 Then
                    linha = linha & ", "
                End If
                linha = linha & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(j), 1, 4))
            Next j

            linha = linha & ")"
        End If

        If dadosSelecaoFuncionario.inAnalitico Then
            ' Order "A" sorts by cargo description before code; every variant starts with
            ' cdTipoCargo so that type breaks stay contiguous.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                linha = linha & " ORDER BY TEMP.cdTipoCargo, TEMP.dsCargo, TEMP.cdcargo, TEMP.nmFuncionario, TEMP.cdmatricula"
            Else
                linha = linha & " ORDER BY TEMP.cdTipoCargo, TEMP.cdCargo, TEMP.cdMatricula, TEMP.nmFuncionario"
            End If
        Else
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                linha = linha & " ORDER BY TEMP.cdTipoCargo, TEMP.dsCargo, TEMP.cdCargo, TEMP.cdmatricula"
            Else
                linha = linha & " ORDER BY TEMP.cdTipoCargo, TEMP.cdCargo, TEMP.cdMatricula, TEMP.nmFuncionario"
            End If
        End If

        ' Synthetic mode replaces the whole statement with one row per idcargo, cdcargo and
        ' dstipocargo, ordered by type description. The filters and ordering built above are
        ' therefore not part of this query.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            linha = "Select idcargo , cdcargo, dstipocargo  from " & locNomeTabela & " TEMP"
            linha = linha & " Group by idcargo, cdcargo, dstipocargo"
            linha = linha & " Order by dstipocargo"
        End If

        ' The second query runs on the work database, where the table in locNomeTabela is read.
        If Not supCreateRecordset(linha, SULibrary.modSUSQL.eLeitura.FORWARD_ONLY, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.ADO_Recordset, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        'INICIALIZA RELATORIO
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
            GoTo FIM_PROCESSAMENTO
        End If

        If Not supInicializaRelatorio(92, "<@" & glbNomeEmpresa & "@><@ @><@Data Ref. " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            GoTo FIM_PROCESSAMENTO
        End If

        ' All report totals and break markers are reset before either layout prints.
        locTotalOrcadas = 0
        locTotalOcupadas = 0
        locTotalOrcadasRel = 0
        locTotalOcupadasRel = 0
        locImprimeTotal = True
        ' locLinha is a 132-column print buffer that supMontaLinha fills by position before
        ' supImprimeLinha prints it.
        locLinha = Space(132)
        glbSaltouPagina = True
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        locSaltarDePagina = 0
        locQuebrouCargo = False

        locOcupadasLotacao = 0
        locOrcadasLotacao = 0

        ' Definir Modelo Sintético
        If Not dadosSelecaoFuncionario.inAnalitico Then

            locOrcadasLotacao = 0
            locSomaTipoCargoOrcadas = 0
            locSomaTipoCargoOcupadas = 0
            locTotalOrcadasRel = 0
            locTotalOcupadasRel = 0
            locChave2 = ""
            ' Starts from the first row, which was already checked for EOF above.
            snpRelatorio.MoveFirst()

            linha = String6(132, "-")
            supImprimeLinha(linha, "")

            locLinha = Space(132)
            ' The header titles line up with the number columns printed at positions 28, 38 and
            ' 47.
            supMontaLinha(locLinha, "Tipo Cargo                   Previsto  Ocupado  Saldo", 132, "E", 1)
            supImprimeLinha(locLinha, "")

            linha = String6(132, "-")

            supImprimeLinha(linha, "")

            Do While Not snpRelatorio.EOF
                ' The cancel flag is checked on each row so that a cancelled run stops the loop.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' The first row opens the first type group without printing a total.
                If locChave2 = "" Then
                    locChave2 = CStr(snpRelatorio("dsTipoCargo").Value)
                End If


                ' When the type description changes, the finished group's total line is printed,
                ' its figures go into the type sums, and the new group starts from zero.
                If locChave2 <> snpRelatorio("dsTipoCargo").Value Then

                    'Espaço
                    supImprimeLinha(locLinha, "")
                    locLinha = Space(132)
                    supMontaLinha(locLinha, "Total de " & locChave2, 30, "E", 1)
                    supMontaLinha(locLinha, Format6(locTotalOrcadasRel, "###,##0", 0, 0), 7, "D", 28)
                    supMontaLinha(locLinha, Format6(locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 38)
                    ' The balance is budgeted minus occupied and goes negative when a type is
                    ' over-occupied; for example, 10 and 12 print -2.
                    supMontaLinha(locLinha, Format6(locTotalOrcadasRel - locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 47)

                    locSomaTipoCargoOrcadas += locTotalOrcadasRel
                    locSomaTipoCargoOcupadas += locTotalOcupadasRel
                    locTotalOrcadasRel = 0
                    locTotalOcupadasRel = 0
                    locChave2 = CStr(snpRelatorio("dsTipoCargo").Value)
                End If

                ' Budgeted vacancies for the cargo up to the reference date, using the "<="
                ' comparison.
                locVagasOrcadasCargoOcupado = locQuadroVagas.RetornaQuantidadeVagas(snpRelatorio("cdCargo").Value, LocDataReferencia, "<=")
                locVagasOcupadasMatriculaRel = locQuadroVagas.RetornaQuantidadeVagasOcupadasRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia)
                ' Occupied also counts function movements up to the last day of the reference
                ' month, passed as a dd/mm/yyyy string.
                locVagasOcupadasMatriculaRel += locQuadroVagas.RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia, Format6(RetornaUltimoDiaMes(CDate6(LocDataReferencia)), "dd/mm/yyyy", 0, 0))

                locTotalOrcadasRel += locVagasOrcadasCargoOcupado
                locTotalOcupadasRel += locVagasOcupadasMatriculaRel

                snpRelatorio.MoveNext()

            Loop

            'Espaço
            supImprimeLinha(locLinha, "")
            locLinha = Space(132)
            ' The last group is never closed inside the loop, so its total is printed here in the
            ' same layout.
            supMontaLinha(locLinha, "Total de " & locChave2, 30, "E", 1)
            supMontaLinha(locLinha, Format6(locTotalOrcadasRel, "###,##0", 0, 0), 7, "D", 28)
            supMontaLinha(locLinha, Format6(locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 38)
            supMontaLinha(locLinha, Format6(locTotalOrcadasRel - locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 47)

            locSomaTipoCargoOrcadas += locTotalOrcadasRel
            locSomaTipoCargoOcupadas += locTotalOcupadasRel
            locTotalOrcadasRel = 0
            locTotalOcupadasRel = 0

            supImprimeLinha(locLinha, "")

            ' The synthetic layout ends with the grand total and skips the whole analytic part.
            TotalGeral()
            GoTo FIM_RELATORIO

        End If
        'Fim definir Modelo Sintético

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            ' The first row exists here because EOF was handled above, so its cargo starts the
            ' cargo break before the loop.
            Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
        End If

        If Not snpRelatorio.EOF Then
            ' Break state is seeded from the first row so the loop does not treat it as a cargo
            ' change.
            locTipoCargoAnt = CShort(snpRelatorio("cdtipocargo").Value)
            locCargoAnt = CShort(snpRelatorio("cdCargo").Value)
            locVagasOcupadasMatricula = 1

            'Mudando a chamadaRecordSet - > Função
            locVagasOrcadasCargoOcupado = locQuadroVagas.RetornaQuantidadeVagas(snpRelatorio("cdCargo").Value, LocDataReferencia, "<=")
            locVagasOcupadasMatriculaRel = locQuadroVagas.RetornaQuantidadeVagasOcupadasRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia)

            ImprimiuLinhaVagaAberta = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value, 1, False)

            locVagasOrcadasCargo = locVagasOrcadasCargoOcupado
            ' Budgeted counts are added to the report total once per cargo.
            locTotalOrcadas += locVagasOrcadasCargo

            ' Occupied is assigned, not added, so it holds the current cargo's figure only.
            locTotalOcupadas = locVagasOcupadasMatriculaRel

        End If

        Do While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' CONTROLE POR TIPO DE CARGO
            If locTipoCargoAnt <> snpRelatorio("cdtipocargo").Value Then
                locSituacaoAnt = -1
                locCargoAnt = -2
            End If

            ' CONTROLE POR CARGO
            If locCargoAnt <> snpRelatorio("cdCargo").Value Then
                locSituacaoAnt = -1

                If dadosSelecaoFuncionario.inAnalitico Then

                    ' Imprimir Linhas de Vaga Aberta
                    If ImprimiuLinhaVagaAberta And chkLinhaVaga.Value = 1 Then

                        If locVagasOcupadasMatriculaRel > locVagasOrcadasCargoOcupado Then
                            locDelta = locVagasOcupadasMatriculaRel
                        Else
                            locDelta = locVagasOrcadasCargoOcupado
                        End If

                        ' When nothing was counted as occupied for the cargo, the blank lines
                        ' restart from vacancy 1.
                        If locVagasOcupadasCargo = 0 Then
                            locVagasOcupadasMatricula = 1
                        End If


                        For I = locVagasOcupadasMatricula To locDelta
                            supMontaLinha(locLinha, Format6(I, "####", 0, 0), 4, "D", 10)
                            supMontaLinha(locLinha, "______-_", 8, "D", 16)
                            supMontaLinha(locLinha, "/__", 3, "E", 24)
                            supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                            supImprimeLinha(locLinha, "")
                            VerificaImpressaoCabecalho()
                        Next
                    End If

                End If

                ' QuebraLotacao runs before the previous-cargo values are replaced, so it still
                ' sees the cargo that is closing.
                QuebraLotacao()

                locTipoCargoAnt = CShort(snpRelatorio("cdtipocargo").Value)
                locCargoAnt = CShort(snpRelatorio("cdCargo").Value)
                ' Clearing the previous lotação forces the lotação heading to print again for the
                ' new cargo.
                locLotacaoAnt = ""

                Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                ' Vacancy numbering restarts at 1 for each cargo.
                locVagasOcupadasMatricula = 1

                'Mudando para a função
                locVagasOrcadasCargoOcupado = locQuadroVagas.RetornaQuantidadeVagas(snpRelatorio("cdCargo").Value, LocDataReferencia, "<=")
                locVagasOcupadasMatriculaRel = locQuadroVagas.RetornaQuantidadeVagasOcupadasRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia)

                ImprimiuLinhaVagaAberta = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value, 1, False)

                locVagasOrcadasCargo = If(locVagasOcupadasMatriculaRel > locVagasOrcadasCargoOcupado, locVagasOcupadasMatriculaRel, locVagasOrcadasCargoOcupado)
                locVagasOrcadasCargo = locVagasOrcadasCargoOcupado
                ' Only the budgeted count is added to the running total; the occupied count on the
                ' next line replaces the previous cargo's.
                locTotalOrcadas += locVagasOrcadasCargo
                locTotalOcupadas = locVagasOcupadasMatriculaRel
            End If

            ' With both options on, the cargo break is rechecked on every row, not just on cargo
            ' changes.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
            End If

            ' A page skip is sent as a form-feed character, and glbSaltouPagina makes the heading
            ' block below run on the new page.
            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    linha = VB6VariantMethods.Chr6(12)
                    supImprimeLinha(linha, "")
                    glbSaltouPagina = True
                    locSaltarDePagina = False
                    locImprimeCabecalho = True
                End If
            End If

            If glbRelatorioCancelado Then
                Exit Do
            End If

            'RELATORIO
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False

                ' When a heading is requested without a page jump, two blank lines separate it
                ' from what was printed before.
                If glbSaltouPagina = 0 Then
                    linha = ""
                    supImprimeLinha(linha, "")
                    linha = ""
                    supImprimeLinha(linha, "")
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ' In lotação-then-cargo sequence, the cargo name is printed here only when
                        ' no heading level is configured.
                        If locNivelCabecalho = 0 Then
                            ImprimeNomeCargo(snpRelatorio("cdCargo").Value, LeituraCargo(snpRelatorio("cdCargo").Value))
                        End If
                    Else
                        ImprimeNomeCargo(snpRelatorio("cdCargo").Value, LeituraCargo(snpRelatorio("cdCargo").Value))
                    End If
                End If

            ElseIf locQuebrouCargo Then
                ImprimeNomeCargo(snpRelatorio("cdCargo").Value, LeituraCargo(snpRelatorio("cdCargo").Value))

            End If

            ' A lotação change prints its code, edited with LocMascara, plus its description,
            ' after closing the previous lotação.
            If locLotacaoAnt <> snpRelatorio("cdLotacao").Value And optImprimeLotacao.Value Then
                QuebraLotacao()
                VerificaImpressaoCabecalho()
                supMontaLinha(locLinha, supEditaMascara(snpRelatorio("cdLotacao").Value, LocMascara) & "-" & LeituraLotacao(snpRelatorio("cdLotacao").Value, CStr(glbcdOrganogramaPrincipal)), 80, "E", 1)
                supImprimeLinha(locLinha, "")

                locLotacaoAnt = snpRelatorio("cdLotacao").Value
            End If

            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' Rows with a matricula count as occupied when they are neither type 2 nor 3, have no
            ' vacancy in dtDe..dtAte, and differ from the last counted key. VB And does not
            ' short-circuit, so funMatriculaPossuiVacancia is called for every such row. Type 2
            ' rows subtract one, and type 3 rows leave the counts unchanged.
            If snpRelatorio("cdMatricula").Value > 0 Then
                If snpRelatorio("cdTipoRegistro").Value <> 2 And snpRelatorio("cdTipoRegistro").Value <> 3 And Not funMatriculaPossuiVacancia(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdCargo").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) And locChave <> snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value Then
                    locOcupadasLotacao += 1
                    locVagasOcupadasCargo += 1
                    locChave = snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value
                ElseIf snpRelatorio("cdTipoRegistro").Value = 2 Then
                    locOcupadasLotacao -= 1
                    locVagasOcupadasCargo -= 1
                End If
            Else
                ' Rows without a matricula take the cargo's occupied count from locQuadroVagas
                ' instead of counting.
                locVagasOcupadasCargo = locVagasOcupadasMatriculaRel
            End If


            ' VERIFICA SE MUDOU A SITUACAO
            If locSituacaoAnt <> snpRelatorio("cdSituacaoContrato").Value Then
                If dadosSelecaoFuncionario.inAnalitico Then
                    supMontaLinha(locLinha, snpRelatorio("dsSituacaoContrato").Value, 50, "E", 7)
                    supImprimeLinha(locLinha, "")
                End If
                locSituacaoAnt = snpRelatorio("cdSituacaoContrato").Value
            End If

            If dadosSelecaoFuncionario.inAnalitico Then
                ' Rows with sqVaga 0 print without vacancy-gap handling.
                If snpRelatorio("sqVaga").Value = 0 Then
                    If snpRelatorio("cdMatricula").Value > 0 Then
                        ' Type 2 rows print a "replaced by" line with the holder's function cargo,
                        ' vacancy and matricula. Type 3 rows print the function period and show
                        ' the holder's matricula only when it differs from the row's own.
                        If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Then

                                supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)

                            Else

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then

                                    If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then

                                        supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                        supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)

                                    End If
                                End If

                            End If
                            supImprimeLinha(locLinha, "")

                            ' A non-blank locMarca adds a vacancy block with the leave start and
                            ' end dates below the row.
                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supImprimeLinha(locLinha, "")
                            End If

                        Else

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 5)
                            supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 13)

                            ' The name is cut to 26 characters so that, after the locMarca prefix,
                            ' it fits the 30-column field.
                            supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
                            supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
                            supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                            If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            End If
                            supImprimeLinha(locLinha, "")

                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                    End If
                ElseIf locVagasOcupadasMatricula = snpRelatorio("sqVaga").Value Then

                    If snpRelatorio("cdMatricula").Value > 0 Then
                        If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Then

                                supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            Else

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then

                                    If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then

                                        supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                        supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                    End If
                                End If
                            End If
                            supImprimeLinha(locLinha, "")

                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supImprimeLinha(locLinha, "")
                            End If

                        Else

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 5)
                            supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)

                            supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
                            supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
                            supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                            If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            End If
                            supImprimeLinha(locLinha, "")

                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                    End If
                Else
                    ' Imprimir Linhas de Vaga
                    If chkLinhaVaga.Value = 1 Then
                        For I = locVagasOcupadasMatricula To snpRelatorio("sqVaga").Value - 1
                            supMontaLinha(locLinha, Format6(I, "####", 0, 0), 4, "D", 10)
                            supMontaLinha(locLinha, "______-_", 8, "D", 16)
                            supMontaLinha(locLinha, "/__", 3, "E", 24)
                            supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                            supImprimeLinha(locLinha, "")
                            VerificaImpressaoCabecalho()
                        Next
                    End If
                    ' The counter jumps to the row's vacancy so the increment after MoveNext
                    ' expects the following number.
                    locVagasOcupadasMatricula = snpRelatorio("sqVaga").Value

                    If snpRelatorio("cdMatricula").Value > 0 Then
                        If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Then

                                supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            Else

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then

                                    If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then

                                        supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                        supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                    End If
                                End If
                            End If
                            supImprimeLinha(locLinha, "")

                            If Trim(locMarca) <> "" Then
                                supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                                supImprimeLinha(locLinha, "")
                            End If

                        Else

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####", 0, 0), 4, "D", 1)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 5)
                            supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)

                            supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 48)
                            supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy", 0, 0), 10, "E", 60)
                            supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy", 0, 0), 10, "E", 84)
                            supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy", 0, 0), 10, "E", 97)
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####", 0, 0), 4, "D", 109)

                            supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####", 0, 0), 4, "D", 115)

                            If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@", 0, 0), 8, "D", 121)
                                supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                            End If
                            supImprimeLinha(locLinha, "")
                        End If
                    End If
                End If

                VerificaImpressaoCabecalho()
            End If

            ' Counts every processed row for the current cargo, in every layout branch.
            locVlrTotalCargo += 1

            VerificaImpressaoCabecalho()

            snpRelatorio.MoveNext()

            ' The counter grows after every row, including rows with sqVaga 0.
            locVagasOcupadasMatricula += 1
        Loop

        ' The last cargo never reaches a cargo break, so its trailing blank vacancy lines are
        ' printed here, without the per-line heading check used inside the loop.
        If dadosSelecaoFuncionario.inAnalitico Then
            If ImprimiuLinhaVagaAberta And chkLinhaVaga.Value = 1 Then
                If locVagasOcupadasMatriculaRel > locVagasOrcadasCargoOcupado Then
                    locDelta = locVagasOcupadasMatriculaRel
                Else
                    locDelta = locVagasOrcadasCargoOcupado
                End If

                If locVagasOcupadasCargo = 0 Then
                    locVagasOcupadasMatricula = 1
                End If

                For I = locVagasOcupadasMatricula To locDelta
                    supMontaLinha(locLinha, Format6(I, "####", 0, 0), 4, "D", 10)
                    supMontaLinha(locLinha, "______-_", 8, "D", 16)
                    supMontaLinha(locLinha, "/__", 3, "E", 24)
                    supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                    supImprimeLinha(locLinha, "")
                Next
            End If
        End If

        If optImprimeLotacao.Value = True Then
            ' The final lotação total takes its budgeted figure from BuscaOrcadasLotacao for the
            ' last cargo and lotação seen.
            locOrcadasLotacao = BuscaOrcadasLotacao(locCargoAnt, locLotacaoAnt)
            supMontaLinha(locLinha, "  Total da Lotação..........:", 29, "E", 1)
            supMontaLinha(locLinha, Format6(locOrcadasLotacao, "###,##0", 0, 0), 7, "D", 28)
            supMontaLinha(locLinha, Format6(locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 38)
            supMontaLinha(locLinha, Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0", 0, 0), 7, "D", 47)
            supImprimeLinha(locLinha, "")
            locOcupadasLotacao = 0
        End If

        ' The cargo-break routine is called once more with 0 after the loop, when no current row
        ' remains.
        Analisar_Quebra_De_Cargo(0)

        ' The grand total is printed after every cargo and lotação has been closed.
        TotalGeral()

FIM_RELATORIO:

        ' Only the paths that printed report lines reach this finalize call.
        supFinalizaRelatorio(Nothing)

FIM_PROCESSAMENTO:

        ' Errors from the closes below are ignored so the work table is still dropped when a
        ' recordset was never opened.
        On Error Resume Next

        snpRelatorio.Close()
        arqConfig.Close()

        If locTabelaWork <> "Funcionario" Then
            ' The temporary work table built at the start is deleted whenever it replaced
            ' Funcionario.
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        On Error GoTo 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Restores the form state through supLimpaForm as the last step on every path that reaches
        ' the cleanup.
        supLimpaForm(MyBase.Form)

    End Sub

End Class
