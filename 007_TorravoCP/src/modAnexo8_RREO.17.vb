Imports SULibrary.modSUPRINT
Imports VBLibrary.modVBLIB
Imports SULibrary.modSULIB
Imports CP.modConstantes
Imports SULibrary.modSUSQL
Imports SULibrary.modSUControlString
Imports SULibrary.modSUArquivos
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports System.Data.SqlClient
Imports SUControls.UserControlsSU.Helper
Imports SUControls.UserControlsSU
Imports GARMETIX.Financeira.Aplicacao
Imports AutoMapper
Imports CP.ContaContabilRepository
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports JALVIVIK.Xbrl.Importador
Imports System.Xml.Serialization
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports Stimulsoft.Report.Export
Imports GARMETIX.Financeira.Dominio
Imports VariaveisGlobais = GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Module modAnexo8_RREO


#Region " Subrotinas "

    ''' <summary>
    ''' Runs as one linear pass down the sheet. After the section header it prints nothing more
    ''' unless both the main query and the correction query open. Each later query that fails to
    ''' open ends the sub through Exit Sub, and the rows already written stay on the sheet.
    ''' </summary>
    Private Sub ImprimeDespesaFUNDEB2015()

        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        locVlEmpenhadoAte = 0

        ' The FUNDEB expenditure block always starts on a fresh page, before the column header is
        ' printed.
        subXLSNovaPagina(locLinhaXLS)

        ' glfQuadro stays QUADRO_NADA while headers print. It is switched to a block-specific
        ' value just before each group of data rows and set back for the next header.
        glfQuadro = enumQuadrosAnexo8.QUADRO_NADA

        ImprimeCabecalhoDespesa("DESPESAS DO FUNDEB")

        ' Each result row is keyed by idNivel and idTipoEnsino. Because the GROUP BY also contains
        ' the consortium flag, one level/type pair can come back as two rows.
        glbSQL = "SELECT idNivel, idTipoEnsino,"

        ' Committed to date is empenhado minus anulado over the months up to glfMesFinal. Example:
        ' 900,000 committed and 100,000 annulled gives 800,000.
        glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "

        glbSQL = glbSQL & "               (SaldoDespesa.vlEmpenhado-SaldoDespesa.vlAnulado) "
        glbSQL = glbSQL & "          ELSE 0 END) AS vlEmpenhadoAteBim, "

        ' The CASE on idConsorcioPublico may sit outside the SUM because that column is in the
        ' GROUP BY. Ordinary expenditures take vlLiquidado from SaldoDespesa. Consortium
        ' expenditures take the two prestação-de-contas columns from ConsP instead, and ISNULL
        ' turns the sum into 0 when the LEFT JOIN found no ConsP row for the group.
        glbSQL = glbSQL & " (CASE WHEN idConsorcioPublico=0 THEN "
        glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL = glbSQL & "          SaldoDespesa.vlLiquidado "
        glbSQL = glbSQL & "      ELSE 0 END ) "
        glbSQL = glbSQL & " ELSE  "
        glbSQL = glbSQL & "      ISNULL(SUM("
        glbSQL = glbSQL & "          CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL = glbSQL & "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF "
        glbSQL = glbSQL & "          ELSE 0 END ) , 0) "
        glbSQL = glbSQL & " END) AS vlLiquidadoAteBim, "

        ' Same split as above, but restricted to the bimester window, which BETWEEN makes
        ' inclusive at both ends. Example: glfMesInicial 3 and glfMesFinal 4 count months 3 and 4
        ' only.
        glbSQL = glbSQL & " (CASE WHEN idConsorcioPublico=0 THEN "
        glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
        glbSQL = glbSQL & "              SaldoDespesa.vlLiquidado "
        glbSQL = glbSQL & "          ELSE 0 END ) "
        glbSQL = glbSQL & " ELSE  "
        glbSQL = glbSQL & "      ISNULL(SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
        glbSQL = glbSQL & "                  vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF "
        glbSQL = glbSQL & "              ELSE 0 END), 0) "
        glbSQL = glbSQL & " END) AS vlLiquidadoNoBim, "

        ' Not-liquidated amounts are computed only when the final month is 12. In other months the
        ' column is a constant 0, so column 10 is skipped and the not-liquidated term added into
        ' the column 9 ratio is zero.
        If Val(glfMesFinal) = 12 Then

            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) ELSE 0 END) AS vlNaoLiquidado, "

        Else

            glbSQL = glbSQL & " 0 as vlNaoLiquidado, "

        End If

        ' Paid to date is accumulated into locVlPagoFUNDEB by the first pass below, for every
        ' level.
        glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlPago ELSE 0 END ) AS vlPagoAte, "

        ' Initial dotation counts only the vlOrcado of rows up to the final month.
        glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlOrcado ELSE 0 END ) AS vlDotacaoIni, "

        ' Current dotation = orçado + suplementado − redução + crédito especial + crédito
        ' extraordinário. It has no CASE, but the WHERE clause already limits rows to months up to
        ' glfMesFinal. Example: 1,000 + 200 − 50 + 30 + 20 = 1,200.
        glbSQL = glbSQL & " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "

        ' Only expenditures registered in RelGastosEducacao for the same unit take part. The
        ' reduced code there is matched against SaldoDespesa.cdDespesa.
        glbSQL = glbSQL & " FROM SaldoDespesa INNER JOIN RelGastosEducacao "
        glbSQL = glbSQL & "     ON RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa "
        glbSQL = glbSQL & "     AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"

        ' The Despesa view supplies idConsorcioPublico, which chooses the liquidation source above
        ' and splits the groups.
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesa "
        glbSQL = glbSQL & "     ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & "     AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "

        ' The LEFT JOIN keeps expenditures without consortium data. Matching on nrMes =
        ' dtMesMovimento lines up consortium values month by month with the balance rows.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_DESPESA_CONSORCIO AS ConsP "
        glbSQL = glbSQL & "     ON SaldoDespesa.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL = glbSQL & "     AND SaldoDespesa.cdDespesa = ConsP.cdDespesa "
        glbSQL = glbSQL & "     AND RelGastosEducacao.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL = glbSQL & "     AND RelGastosEducacao.cdReduzido = Consp.cdDespesa "
        glbSQL = glbSQL & "     AND Consp.nrMes = SaldoDespesa.dtMesMovimento "

        ' Level 1 rows feed item 13 and level 2 rows feed item 14. Rows of any other level never
        ' enter the totals.
        glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2)"

        glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)

        ' A unit code below 9998 restricts the query to that unit. A code of 9998 or more adds up
        ' every unit.
        If Val(glfCdUG) < 9998 Then

            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)

        End If

        ' With the consortium flag in the grouping, the loops below add each row into the totals
        ' with += rather than assigning, so that both rows of a pair are counted.
        glbSQL = glbSQL & " GROUP BY idNivel, idTipoEnsino, Despesa.idConsorcioPublico"

        glbSQL = glbSQL & " ORDER BY idNivel, idTipoEnsino"

        ' If this recordset does not open, the whole body is skipped and the sheet holds only the
        ' page break and the header printed above.
        If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpRelatorio) Then

            ' The correction query sums movements with history codes 551 and 552 per level and
            ' type. These sums are later subtracted from the initial dotation only.
            glbSQL = "SELECT idNivel, idTipoEnsino, SUM(Movimento.vlMovimento) AS vlCorrecao"
            glbSQL = glbSQL & " FROM Movimento, RelGastosEducacao"
            glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2)"
            glbSQL = glbSQL & " AND RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
            ' This query filters on MONTH(dtMovimento) and applies the same below-9998 unit rule
            ' as the main query.
            glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"

            If Val(glfCdUG) < 9998 Then

                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)

            End If

            glbSQL = glbSQL & " GROUP BY idNivel, idTipoEnsino ORDER BY idNivel, idTipoEnsino"

            ' Both recordsets must be open because every sub-item pass reads both of them.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpCorrecao) Then

                glfQuadro = enumQuadrosAnexo8.QUADRO_DESPESAS_FUNDEB

                ' The first pass builds the item 13 and item 14 totals across all teaching types,
                ' treating NULL columns as 0. The later passes recompute the per-type sub-items
                ' from the same rows.
                While Not snpRelatorio.EOF

                    If snpRelatorio("idNivel").Value = 1 Then

                        locLinha13Ini += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locLinha13Atu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locLinha13Bim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locLinha13Ate += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locLinha13NaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locLinha13EmpAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    ElseIf snpRelatorio("idNivel").Value = 2 Then

                        locLinha14Ini += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locLinha14Atu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locLinha14Bim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locLinha14Ate += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locLinha14NaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locLinha14EmpAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    End If

                    locVlPagoFUNDEB += If(IsNull(snpRelatorio("vlPagoAte").Value), 0, snpRelatorio("vlPagoAte").Value)

                    snpRelatorio.MoveNext()

                End While

                ' Corrections lower only the initial dotation of their level. Example: a level 1
                ' initial dotation of 500,000 with 20,000 of correction prints as 480,000.
                While Not snpCorrecao.EOF

                    If snpCorrecao("idNivel").Value = 1 Then

                        locLinha13Ini -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    ElseIf snpCorrecao("idNivel").Value = 2 Then

                        locLinha14Ini -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    End If

                    snpCorrecao.MoveNext()

                End While

                ' Rewinds both cursors so the sub-item passes can reread them. The RecordCount
                ' guard means no move is attempted on an empty set.
                If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()

                If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

                'Item 13 - Pagamento dos profissionais do magistério

                subXLSImprimeCelula("13-PAGAMENTO DOS PROFISSIONAIS DO MAGISTÉRIO", locLinhaXLS, 1, "E", locFonteXLS)

                ' Label columns 1 to 3 are merged. Values then go to column 4 (initial), 5
                ' (current), 6 (committed), 7 (% committed), 8 (liquidated), 9 (% executed) and,
                ' in December, 10 (not liquidated).
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                ' Money cells are divided by locMilhares before printing and use locMascaraXLS.
                ' The percentage cells below are printed undivided with mask argument 3.
                subXLSImprimeCelula(locLinha13Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locLinha13Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locLinha13EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locLinha13Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' glfRestos60 receives the level 1 not-liquidated total, which is 0 unless the
                ' final month is 12.
                glfRestos60 = locLinha13NaoLiq

                ' When the current dotation is zero, both percentage cells are left empty instead
                ' of dividing by zero. Example: current 1,000,000, committed 800,000 and
                ' liquidated 600,000 give 80 and 60 before December. In December, with 150,000 not
                ' liquidated, column 9 becomes 75.
                If locLinha13Atu <> 0 Then

                    subXLSImprimeCelula((locLinha13EmpAte / locLinha13Atu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)

                    subXLSImprimeCelula(((locLinha13Ate + locLinha13NaoLiq) / locLinha13Atu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                End If

                ' Column 10 and its own border appear only for a final month of 12, matching the
                ' SQL that yields non-zero not-liquidated values only then.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locLinha13NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                ' Clears the scratch totals before the 13.1 pass; without this, values would carry
                ' over from a previous call.
                locVlDotIni = 0
                locVlDotAtu = 0
                locVlLiqBim = 0
                locVlLiqAte = 0
                locVlNaoLiq = 0
                locVlEmpenhadoAte = 0

                ' The 13.1 pass keeps level 1 rows with idTipoEnsino 2 or 3. A cancel request ends
                ' the loop early; the rewind still runs and each later loop stops at once on the
                ' same flag, so partial sums are printed.
                While Not snpRelatorio.EOF

                    If glbRelatorioCancelado Then Exit While

                    If snpRelatorio("idNivel").Value = 1 And (snpRelatorio("idTipoEnsino").Value = 2 Or snpRelatorio("idTipoEnsino").Value = 3) Then

                        locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locVlEmpenhadoAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    End If

                    snpRelatorio.MoveNext()

                End While

                ' The rewind is needed because the 13.2 pass reads snpRelatorio again from the
                ' first row.
                If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

                ' Applies the same level and type filter to the corrections, so only this
                ' sub-item's initial dotation is reduced.
                While Not snpCorrecao.EOF

                    If glbRelatorioCancelado Then Exit While

                    If snpCorrecao("idNivel").Value = 1 And (snpCorrecao("idTipoEnsino").Value = 2 Or snpCorrecao("idTipoEnsino").Value = 3) Then

                        locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    End If

                    snpCorrecao.MoveNext()

                End While

                ' Rewinds the correction cursor for the 13.2 pass.
                If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

                'Item 13.1 - Com Educação Infantil
                subXLSImprimeCelula("13.1-Com Educação Infantil", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                ' Same column layout as item 13, filled from the scratch totals of this pass.
                subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' Same zero-dotation guard as item 13, so an empty sub-item prints no percentages.
                If locVlDotAtu <> 0 Then

                    subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)

                    subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                End If

                ' As for item 13, column 10 is printed only for a final month of 12.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                ' Clears the scratch totals before the 13.2 pass.
                locVlDotIni = 0
                locVlDotAtu = 0
                locVlLiqBim = 0
                locVlLiqAte = 0
                locVlNaoLiq = 0
                locVlEmpenhadoAte = 0

                While Not snpRelatorio.EOF

                    If glbRelatorioCancelado Then Exit While

                    ' The 13.2 pass keeps level 1 rows with idTipoEnsino 1 only. Together with
                    ' 13.1 it covers types 1, 2 and 3 of level 1; rows of any other type count
                    ' only in the item 13 total.
                    If snpRelatorio("idNivel").Value = 1 And snpRelatorio("idTipoEnsino").Value = 1 Then

                        locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locVlEmpenhadoAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    End If

                    snpRelatorio.MoveNext()

                End While

                ' Rewinds for the item 14 sub-item passes that follow.
                If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

                While Not snpCorrecao.EOF

                    If glbRelatorioCancelado Then Exit While

                    If snpCorrecao("idNivel").Value = 1 And snpCorrecao("idTipoEnsino").Value = 1 Then

                        locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    End If

                    snpCorrecao.MoveNext()

                End While

                ' Rewinds the correction cursor for the next pass.
                If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

                'Item 13.2 - Com Ensino Fundamental
                subXLSImprimeCelula("13.2-Com Ensino Fundamental", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                ' Prints the 13.2 row with the same layout and scaling as item 13.
                subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' A zero current dotation leaves the percentage cells blank.
                If locVlDotAtu <> 0 Then
                    subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)
                    subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                End If

                ' December-only not-liquidated cell for 13.2.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 14 - OUTRAS DESPESAS
                subXLSImprimeCelula("14-OUTRAS DESPESAS", locLinhaXLS, 1, "E", locFonteXLS)

                ' Item 14 uses the level 2 totals from the first pass, already net of level 2
                ' corrections.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                ' Same layout as item 13: values are scaled by locMilhares.
                subXLSImprimeCelula(locLinha14Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locLinha14Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locLinha14EmpAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locLinha14Ate / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' Guard against a zero current dotation for level 2.
                If locLinha14Atu <> 0 Then
                    subXLSImprimeCelula((locLinha14EmpAte / locLinha14Atu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)
                    subXLSImprimeCelula(((locLinha14Ate + locLinha14NaoLiq) / locLinha14Atu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                End If

                ' December-only not-liquidated cell for item 14.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locLinha14NaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                ' Clears the scratch totals before the 14.1 pass.
                locVlDotIni = 0
                locVlDotAtu = 0
                locVlLiqBim = 0
                locVlLiqAte = 0
                locVlNaoLiq = 0
                locVlEmpenhadoAte = 0

                While Not snpRelatorio.EOF

                    If glbRelatorioCancelado Then Exit While

                    ' The 14.1 pass keeps level 2 rows with idTipoEnsino 2 or 3.
                    If snpRelatorio("idNivel").Value = 2 And (snpRelatorio("idTipoEnsino").Value = 2 Or snpRelatorio("idTipoEnsino").Value = 3) Then

                        locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locVlEmpenhadoAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    End If

                    snpRelatorio.MoveNext()

                End While

                ' Rewinds so the 14.2 pass can read from the start.
                If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

                While Not snpCorrecao.EOF

                    If glbRelatorioCancelado Then Exit While

                    ' Subtracts corrections for level 2, types 2 and 3, from this sub-item's
                    ' initial dotation.
                    If snpCorrecao("idNivel").Value = 2 And (snpCorrecao("idTipoEnsino").Value = 2 Or snpCorrecao("idTipoEnsino").Value = 3) Then

                        locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    End If

                    snpCorrecao.MoveNext()

                End While

                ' Rewinds the correction cursor.
                If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

                'Item 14.1 - Com Educação Infantil
                subXLSImprimeCelula("14.1-Com Educação Infantil", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                ' Prints the 14.1 row with the same scaling as the other rows.
                subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' Percentages only when the current dotation is non-zero.
                If locVlDotAtu <> 0 Then
                    subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)
                    subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                End If

                ' December-only not-liquidated cell for 14.1.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)
                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                ' Clears the scratch totals before the 14.2 pass.
                locVlDotIni = 0
                locVlDotAtu = 0
                locVlLiqBim = 0
                locVlLiqAte = 0
                locVlNaoLiq = 0
                locVlEmpenhadoAte = 0

                While Not snpRelatorio.EOF

                    If glbRelatorioCancelado Then Exit While

                    ' The 14.2 pass keeps level 2 rows with idTipoEnsino 1.
                    If snpRelatorio("idNivel").Value = 2 And snpRelatorio("idTipoEnsino").Value = 1 Then

                        locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)

                        locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)

                        locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                        locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)

                        locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)

                        locVlEmpenhadoAte += If(IsNull(snpRelatorio("vlEmpenhadoAteBim").Value), 0, snpRelatorio("vlEmpenhadoAteBim").Value)

                    End If

                    snpRelatorio.MoveNext()

                End While

                ' The last rewind of snpRelatorio; the recordset is not read again before it is
                ' closed.
                If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

                While Not snpCorrecao.EOF

                    If glbRelatorioCancelado Then Exit While

                    If snpCorrecao("idNivel").Value = 2 And snpCorrecao("idTipoEnsino").Value = 1 Then

                        locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                    End If

                    snpCorrecao.MoveNext()

                End While

                ' The last rewind of snpCorrecao before it is closed further down.
                If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

                'Item 14.2 - Com Ensino Fundamental
                subXLSImprimeCelula("14.2-Com Ensino Fundamental", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                ' Prints the 14.2 row.
                subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlEmpenhadoAte / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' Zero-dotation guard for 14.2.
                If locVlDotAtu <> 0 Then
                    subXLSImprimeCelula((locVlEmpenhadoAte / locVlDotAtu) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)
                    subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                End If

                ' December-only not-liquidated cell for 14.2.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 1, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 15 - TOTAL DAS DESPESAS DO FUNDEB
                subXLSImprimeCelula("15-TOTAL DAS DESPESAS DO FUNDEB(13+14)", locLinhaXLS, 1, "E", locFonteXLS)

                ' Item 15 adds items 13 and 14 column by column, never the sub-items. Example: 13
                ' initial 480,000 and 14 initial 300,000 print 780,000 before scaling.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula((locLinha13Ini + locLinha14Ini) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula((locLinha13Atu + locLinha14Atu) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula((locLinha13EmpAte + locLinha14EmpAte) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula((locLinha13Ate + locLinha14Ate) / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)

                ' locAux keeps liquidated-to-date of 13 + 14. It is the base of the item 19 value
                ' printed further down.
                Dim locAux As Decimal = locLinha13Ate + locLinha14Ate

                ' The combined percentages divide combined sums, not an average of the two item
                ' percentages. Example: 800/1,000 and 100/500 give 900/1,500 = 60, not 50.
                If (locLinha13Atu + locLinha14Atu) <> 0 Then

                    subXLSImprimeCelula(((locLinha13EmpAte + locLinha14EmpAte) / (locLinha13Atu + locLinha14Atu)) * 100, locLinhaXLS, 7, "D", locFonteXLS, , , , , , 3)

                    subXLSImprimeCelula(((locLinha13Ate + locLinha14Ate + locLinha13NaoLiq + locLinha14NaoLiq) / (locLinha13Atu + locLinha14Atu)) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                End If

                ' December-only combined not-liquidated cell.
                If Val(glfMesFinal) = 12 Then

                    subXLSImprimeCelula((locLinha13NaoLiq + locLinha14NaoLiq) / locMilhares, locLinhaXLS, 10, "D", locFonteXLS, , , , , , locMascaraXLS)

                    'Borda Externa "Não Liquidado"
                    subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 10, 13, -4138, 0, 0, 0)

                End If

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)
                ' Draws the outer border that closes the expenditure block.
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                'Pula duas Linhas
                subXLSPulaLinha(2, locLinhaXLS)

                'Tabela 1 - Deduções para fins de Limite do FUNDEB
                glfQuadro = (enumQuadrosAnexo8.QUADRO_NADA)
                ' Header of the deductions table: the label is merged over columns 1 to 7 and the
                ' value over 8 to 9.
                subXLSImprimeCelula("DEDUÇÕES PARA FINS DE LIMITE DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, , , , 15, "C")
                subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, , , , 15, "C")

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externa "DEDUÇÕES PARA FINS DE LIMITE DO FUNDEB"
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                locVlCalculoI = 0
                locLinha16 = 0
                locLinha16_1 = 0
                locLinha16_2 = 0

                ' The restos-a-pagar deduction is computed only when the final month is 12.
                If Val(glfMesFinal) = 12 Then

                    ' The available balance is debit minus credit of the accounts linked with
                    ' idTipo 9, over all months stored. Here the unit filter is skipped only for
                    ' code 9999, so a code of 9998 is applied as a unit filter.
                    glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
                    glbSQL = glbSQL & " FROM SaldoContaContabil, RelGastosEducacao "
                    glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
                    glbSQL = glbSQL & " AND idTipo = 9"

                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    ' A failed query ends the sub here, after the deduction header has been
                    ' printed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                    locVlCalculoI = If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value)

                    glbSnapShot.Close()

                    ' Level 1 need = committed − annulled − liquidated plus liquidated − paid.
                    ' This query has no month filter, unlike the main one.
                    glbSQL = "SELECT SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS vlNaoLiquidado, "
                    glbSQL = glbSQL & " SUM(SaldoDespesa.vlLiquidado -  SaldoDespesa.vlPago) AS vlAPagar "
                    glbSQL = glbSQL & " FROM SaldoDespesa, RelGastosEducacao"
                    glbSQL = glbSQL & " WHERE RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND RelGastosEducacao.idTipo = 8 AND idNivel = 1"
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"

                    If Val(glfCdUG) < 9998 Then
                        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                    ' Level 1 draws on the balance first. If the balance is short, the uncovered
                    ' part becomes 16.1 and the balance drops to 0; otherwise the need is taken
                    ' from the balance. Example: balance 100 and need 70 give 16.1 = 0 and 30 left
                    ' over.
                    If locVlCalculoI < If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) Then

                        locLinha16_1 = If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) - locVlCalculoI
                        glfRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento = locLinha16_1

                        locVlCalculoI = 0

                    Else

                        locVlCalculoI -= If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value)

                    End If

                    ' Closes the level 1 result so glbSnapShot can receive the level 2 query.
                    glbSnapShot.Close()

                    ' Same need calculation for level 2, also without a month filter.
                    glbSQL = "SELECT SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS vlNaoLiquidado, "
                    glbSQL = glbSQL & " SUM(SaldoDespesa.vlLiquidado -  SaldoDespesa.vlPago) AS vlAPagar "
                    glbSQL = glbSQL & " FROM SaldoDespesa, RelGastosEducacao"
                    glbSQL = glbSQL & " WHERE RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND RelGastosEducacao.idTipo = 8 AND idNivel = 2"
                    glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"

                    If Val(glfCdUG) < 9998 Then
                        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                    If locVlCalculoI < If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) Then

                        locLinha16_2 = If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) - locVlCalculoI
                        glfRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento = locLinha16_2

                    End If

                    glbSnapShot.Close()

                    locLinha16 = locLinha16_1 + locLinha16_2

                End If

                ' Switches glfQuadro to the deductions/indicators block before its data rows.
                glfQuadro = enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB

                subXLSImprimeCelula("16-RESTOS A PAGAR INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)

                ' The value is written to column 9 with mask 3, and columns 8 and 9 are merged
                ' right after.
                subXLSImprimeCelula(locLinha16 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 16.1 - FUNDEB 60%
                glfLiquidadas60 = locLinha13Ate - locLinha16_1
                ' Before this label, glfLiquidadas60 is set to level 1 liquidated minus 16.1.
                subXLSImprimeCelula("16.1 - FUNDEB 60%", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                ' 16.1 shows only the level 1 uncovered amount; 16.2 below shows the level 2
                ' amount.
                subXLSImprimeCelula(locLinha16_1 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 16.2 - FUNDEB 40%
                subXLSImprimeCelula("16.2 - FUNDEB 40%", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                subXLSImprimeCelula(locLinha16_2 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 17 - Despesas custeadas com o superávit do exercício anterior
                locLinha17_1 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal), 1)

                ' locLinha17_1 and locLinha17_2 come from funFundebExercicioAnterior2013 called
                ' with part 1 and part 2, the unit code and the final month. Each part is also
                ' copied to a glf variable.
                glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento = locLinha17_1

                locLinha17_2 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal), 2)

                glfDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento = locLinha17_2

                locLinha17 = locLinha17_1 + locLinha17_2

                ' Only the label punctuation depends on the exercise year.
                If glbExercicio <= 2016 Then

                    subXLSImprimeCelula("17-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO DO EXERCÍCIO ANTERIOR DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)

                Else

                    subXLSImprimeCelula("17-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO, DO EXERCÍCIO ANTERIOR, DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)

                End If

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)

                subXLSImprimeCelula(locLinha17 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 17.1 - FUNDEB 60%
                subXLSImprimeCelula("17.1 - FUNDEB 60%", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                ' 17.1 shows part 1 only; 17.2 below shows part 2.
                subXLSImprimeCelula(locLinha17_1 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 17.2 - FUNDEB 40%
                subXLSImprimeCelula("17.2 - FUNDEB 40%", locLinhaXLS, 2, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                subXLSImprimeCelula(locLinha17_2 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 18 - DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE DO FUNDEB (16+17)
                subXLSImprimeCelula("18-TOTAL DAS DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE DO FUNDEB (16+17)", locLinhaXLS, 1, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)

                subXLSImprimeCelula((locLinha16 + locLinha17) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                'Pula duas Linhas
                subXLSPulaLinha(2, locLinhaXLS)

                'Tabela 3 - Indicadores do FUNDEB
                Dim locAuxRestos16 As Decimal = locLinha16 + locLinha17

                glfQuadro = enumQuadrosAnexo8.QUADRO_NADA
                subXLSImprimeCelula("INDICADORES DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, , , , 15, "C")
                subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, , , , 15, "C")

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externa "INDICADORES DO FUNDEB"
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 19.1
                locVlCalculoI = 0

                If locLinha11Ate <> 0 Then
                    If Val(glfMesFinal) = 12 Then
                        locVlCalculoI = ((locLinha13EmpAte - (locLinha16_1 + locLinha17_1)) / locLinha11Ate) * 100
                    Else
                        locVlCalculoI = ((locLinha13Ate - (locLinha16_1 + locLinha17_1)) / locLinha11Ate) * 100
                    End If
                End If

                'Item 19.2
                locVlCalculoII = 0

                If locLinha11Ate <> 0 Then
                    If Val(glfMesFinal) = 12 Then
                        locVlCalculoII = ((locLinha14EmpAte - (locLinha16_2 + locLinha17_2)) / locLinha11Ate) * 100
                    Else
                        locVlCalculoII = ((locLinha14Ate - (locLinha16_2 + locLinha17_2)) / locLinha11Ate) * 100
                    End If
                End If

                'Item 19.3
                locVlCalculoIII = 100 - (locVlCalculoI + locVlCalculoII)

                ' Before this point 19.3 is set to 100 minus (19.1 + 19.2). With the examples
                ' above it is 10, and it is 100 when locLinha11Ate is zero.
                glfQuadro = enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB
                'Item 19
                subXLSImprimeCelula("19-TOTAL DAS DESPESAS DO FUNDEB PARA FINS DE LIMITE (15 - 18)", locLinhaXLS, 1, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                If Val(glfMesFinal) = 12 Then
                    glfTotalDespesaFundeb = locLinha13EmpAte - (locLinha16_1 + locLinha17_1)
                Else
                    glfTotalDespesaFundeb = locLinha13Ate - (locLinha16_1 + locLinha17_1)
                End If

                subXLSImprimeCelula((locAux - locAuxRestos16) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                ' Exercises up to 2016 add an outer border to each indicator row; later ones only
                ' to the last row.
                If glbExercicio <= 2016 Then

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                End If

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 19.1
                If glbExercicio <= 2016 Then

                    ' Chr(185) appends a superscript-one footnote mark after the label text.
                    subXLSImprimeCelula("19.1-MÍNIMO DE 60% DO FUNDEB NA REMUNERAÇÃO DO MAGISTÉRIO COM EDUCAÇÃO INFANTIL E ENSINO FUNDAMENTAL" & Chr(185) & " (13-(16.1+17.1))/(11)X100)%", locLinhaXLS, 2, "E", locFonteXLS, 0)

                Else

                    subXLSImprimeCelula("19.1-" & "Mínimo de 60% do FUNDEB na Remuneração do Magistério¹ (13 - (16.1 + 17.1)) / (11) x 100) % ", locLinhaXLS, 2, "E", locFonteXLS, 0)

                End If

                '10/07/2012 salva para o anexo 12 - RGF
                glfPercentualMinimoFundebMagisterio = locVlCalculoI

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                ' Indicator values are already percentages and are printed without dividing by
                ' locMilhares.
                subXLSImprimeCelula(locVlCalculoI, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas

                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                If glbExercicio <= 2016 Then

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                End If

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 19.2
                If glbExercicio <= 2016 Then

                    ' The label varies by exercise year; the value printed is locVlCalculoII in
                    ' both cases.
                    subXLSImprimeCelula("19.2-MÁXIMO DE 40% EM DESPESA COM MDE, QUE NÃO REMUNERAÇÃO DO MAGISTÉRIO (14-(16.2+17.2)))/(11)X100)%", locLinhaXLS, 2, "E", locFonteXLS, 0)

                Else

                    subXLSImprimeCelula("19.2-" & "Máximo de 40% em Despesa com MDE, que não Remuneração do Magistério (14 - (16.2 + 17.2)) / (11) x 100) %", locLinhaXLS, 2, "E", locFonteXLS, 0)

                End If

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                ' 19.2 printed as a raw percentage.
                subXLSImprimeCelula(locVlCalculoII, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas

                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                If glbExercicio <= 2016 Then

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                End If

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Item 19.3
                If glbExercicio <= 2016 Then

                    ' The label varies by year; the value printed is locVlCalculoIII in both
                    ' cases.
                    subXLSImprimeCelula("19.3-MÁXIMO DE 5% NÃO APLICADO NO EXERCÍCIO (100-(19.1+19.2))%", locLinhaXLS, 2, "E", locFonteXLS, 0)

                Else

                    subXLSImprimeCelula("19.3-" & "Máximo de 5% não Aplicado no Exercício (100 - (19.1 +19.2)) %", locLinhaXLS, 2, "E", locFonteXLS, 0)

                End If

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)

                ' 19.3 printed as a raw percentage.
                subXLSImprimeCelula(locVlCalculoIII, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                'Borda Externas

                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                ' Closing border of the indicators block; the weight argument differs by exercise
                ' year.
                If glbExercicio <= 2016 Then

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                Else

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 8, -4138, 0, 0, 0)

                End If

                'Pula duas Linhas
                subXLSPulaLinha(2, locLinhaXLS)

                ' Both recordsets are closed here, after their last use in the sub-item passes.
                snpRelatorio.Close()
                snpCorrecao.Close()

                '****************************************************
                '* Controle de utilização de recursos de exercícios *
                '* anteriores no exercício subsequentes             *
                '****************************************************

                glfQuadro = (enumQuadrosAnexo8.QUADRO_NADA)

                ' The subsequent-year control table starts on a new page.
                subXLSNovaPagina(locLinhaXLS)

                'Tabela - Controle de utilização de recursos no exercicio
                subXLSImprimeCelula("CONTROLE DA UTILIZAÇÃO DE RECURSOS NO EXERCÍCIO SUBSEQUENTE", locLinhaXLS, 1, "C", locFonteXLS, , , , 15, "C")
                subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, , , , 15, "C")

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 9)

                'Borda Externa do controle do FUNDEB
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 1, -4138)

                'Pula linha
                subXLSPulaLinha(1, locLinhaXLS)

                locVlCalculoI = 0

                'Imprime a linha 20
                glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
                glbSQL = glbSQL & " FROM SaldoContaContabil, RelGastosEducacao "
                glbSQL = glbSQL & " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
                glbSQL = glbSQL & " AND dtMesMovimento = 0"
                glbSQL = glbSQL & " AND idTipo = 9"

                ' Same 9999 rule as the deduction balance: any other code restricts the query to
                ' that unit.
                If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                locVlCalculoI = If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value)

                glbSnapShot.Close()

                ' From a movement year of 2009 on, the initial processed plus non-processed values
                ' of commitments tagged with the listed education codes and idGastosSaude 0 are
                ' subtracted. Example: balance 120,000 minus 45,000 leaves 75,000.
                If DateAndTime.Year(glbDtMovimento) >= 2009 Then
                    glbSQL = "select sum(vlInicialProcessado + vlInicialNaoProcessado ) AS Valor from Empenho "
                    glbSQL = glbSQL & " INNER JOIN ValoresEmpenho ON ValoresEmpenho.cdUnidadeGestora = EMPENHO.cdUnidadeGestora AND ValoresEmpenho.dtAnoEmissao = EMPENHO.dtAnoEmissao AND ValoresEmpenho.nrEmpenho = EMPENHO.nrEmpenho"
                    glbSQL = glbSQL & " WHERE Empenho.idGastosEducacao in (17, 18, 19, 20, 29, 30) AND Empenho.idGastosSaude = 0 "

                    If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(glfCdUG)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                    ' NULL (no matching commitment) subtracts 0.
                    locVlCalculoI -= If(IsNull(glbSnapShot("Valor").Value), 0, glbSnapShot("Valor").Value)

                    glbSnapShot.Close()
                End If

                glfQuadro = enumQuadrosAnexo8.QUADRO_EXERC_SUBSEQUENTE

                ' The label names the year before the movement date. Example: a movement date in
                ' 2016 prints "EM 2015".
                subXLSImprimeCelula("20-RECURSOS RECEBIDOS DO FUNDEB EM " & DateAndTime.Year(glbDtMovimento) - 1 & " QUE NÃO FORAM UTILIZADOS", locLinhaXLS, 1, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)

                If locVlCalculoI <> 0 Then

                    subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                End If

                subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Pula uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

                'Linha 21
                subXLSImprimeCelula("21-DESPESAS CUSTEADAS COM O SALDO DO ITEM 20 ATÉ O 1º TRIMESTRE DE " & DateAndTime.Year(glbDtMovimento) & Chr(178), locLinhaXLS, 1, "E", locFonteXLS)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                locLinha21 = funFundebExercicioAnteriorPrimeiroTrimestre(Val(glfCdUG), Val(glfMesFinal))
                glfDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual = locLinha21

                If locLinha21 <> 0 Then

                    subXLSImprimeCelula(locLinha21 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, 0, , , , , 3)

                End If

                subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 9)

                'Borda Externas
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                'Borda da linha 21
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 8, -4138, 0, 0, 0)

                'Pula duas Linhas
                subXLSPulaLinha(2, locLinhaXLS)

                '****************************************
                '* Item Controle de despesas da MDE com *
                '* imposto + transferências + fundeb    *
                '****************************************

                glfQuadro = (enumQuadrosAnexo8.QUADRO_NADA)

                ' Full-width title over columns 1 to 9 for the combined MDE section.
                subXLSImprimeCelula("MANUTENÇÃO E DESENVOLVIMENTO DO ENSINO - DESPESAS CUSTEADAS COM A RECEITA RESULTANTE DE IMPOSTOS E RECURSOS DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 5, , , 15, "C")

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

                'Borda Externa
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)
                subXLSPulaLinha(1, locLinhaXLS)

                If glbExercicio <= 2016 Then

                    ' For 2015 and 2016 ImprimeCabecalhoReceita2015 draws the header; before 2015
                    ' a three-row header is built inline.
                    If glbExercicio >= 2015 Then

                        ImprimeCabecalhoReceita2015("RECEITAS COM AÇÕES TÍPICAS DE MDE")

                    Else

                        subXLSImprimeCelula("RECEITAS COM AÇÕES TÍPICAS DE MDE", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")

                        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)

                        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS)
                        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS)

                        subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS)

                        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)

                        'Borda Externa "RECEITAS MDE..."
                        subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, 8, -4138, 0, 0, 0)

                        'Pula uma Linha
                        subXLSPulaLinha(1, locLinhaXLS)

                        subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
                        subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)

                        subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)

                        subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)

                        ' glfTipoPlanilha 2 writes the "%" heading in column 8, any other value in
                        ' column 9. Columns 8 and 9 are merged either way.
                        If glfTipoPlanilha = 2 Then
                            subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
                        Else
                            subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
                        End If

                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                        'Pula uma Linha
                        subXLSPulaLinha(1, locLinhaXLS)

                        subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS)

                        subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS)

                        If glfTipoPlanilha = 2 Then
                            subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS)
                        Else
                            subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 9, "C", locFonteXLS)
                        End If

                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                        'Pula uma Linha
                        subXLSPulaLinha(1, locLinhaXLS)

                        ' After three row skips, locLinhaXLS − 3 to locLinhaXLS − 1 spans exactly
                        ' the three header rows just printed.
                        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9, 12, -4138, 0, 1, -4138)

                    End If

                    glfQuadro = (enumQuadrosAnexo8.QUADRO_MANUTENCAO_RECEITA)

                    ' Chr(179) appends a superscript-three footnote mark to the label.
                    subXLSImprimeCelula("22-IMPOSTOS E TRANSFERÊNCIAS DESTINADAS À MDE (25% de 3)" & Chr(179), locLinhaXLS, 1, "E", locFonteXLS)

                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                    subXLSImprimeCelula((locLinha3Ini * 0.25) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)

                    subXLSImprimeCelula((locLinha3Atu * 0.25) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)

                    subXLSImprimeCelula((locLinha3Ate * 0.25) / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

                    ' From 2015 on there is no bimester value: columns 6 and 7 are merged, and the
                    ' to-date value already sits in column 7.
                    If glbExercicio >= 2015 Then

                        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)

                    Else

                        subXLSImprimeCelula((locLinha3Bim * 0.25) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)

                    End If

                    If (locLinha3Atu * 0.25) <> 0 Then

                        subXLSImprimeCelula(((locLinha3Ate * 0.25) / (locLinha3Atu * 0.25)) * 100, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)

                    End If

                    subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

                    'Borda Externas
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, -4138)

                    ' Outer border closing the revenue row.
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0)

                    'Pula duas Linhas
                    subXLSPulaLinha(2, locLinhaXLS)

                    ' Resets glfQuadro before the expenditure header is printed.
                    glfQuadro = (enumQuadrosAnexo8.QUADRO_NADA)

                End If

                'Despesas com Ações Típicas de MDE
                ImprimeCabecalhoDespesa("DESPESAS COM AÇÕES TÍPICAS DE MDE")

                ' Reached in every exercise once both FUNDEB recordsets opened and no later query
                ' failed; the MDE expenditure rows continue there.
                ImprimeDespesaFUNDEB2015_2()


            End If

        End If

    End Sub

#End Region

End Module
