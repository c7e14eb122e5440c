' Writes two blocks of a spreadsheet report from SQL text built in glbSQL: a revenue block with
' one row per revenue nature at levels 1 to 3 under first-level codes 7 and 8, then an expense
' block merged from a budget-balance catalog and from expense natures, both limited to third-level
' category 91. The month range, unit code, scale divisor and block totals all come from shared
' global fields. glfLinhaXLS is the shared row cursor that every print helper advances and the
' page-break check reads. The expense block runs only if the revenue recordset opened, and a
' raised cancel flag jumps to the code that closes both recordsets.
Imports SULibrary.modSULIB
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Returns nothing; all output goes to the sheet and to shared fields such as glfLinhaXLS,
    ''' glfColuna, glfQuadroXLS and glfReceitaDespesaXLS. The month range, unit code, glfValor and
    ''' the intra totals printed in both TOTAL rows are read here but never assigned here, so they
    ''' must already hold the intended values when this is called.
    ''' </summary>
    Private Sub ImprimeIntraOrcamentarias2015()

        'Imprime as contas Intraorcamentarias
        glbSQL = "SELECT dbo.Funretornanivel(nr.cdnaturezareceita, 1) AS nivel1,"
        ' dbo.Funretornanivel splits the nature code into the level numbers used three times here:
        ' as output columns, in GROUP BY and in ORDER BY. A nature whose level 2 and level 3 are
        ' both 0 is treated below as a top-level row.
        glbSQL = glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 2) AS nivel2,"
        glbSQL = glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 3) AS nivel3,"
        glbSQL = glbSQL & "    nr.dsNaturezaReceita as dsCatEconomica,"
        glbSQL = glbSQL & "    Sum (CASE"
        ' Two month windows are used. "<= glfDtMesFinal" gives year to date, and "BETWEEN
        ' Val(glfDtMesInicial) AND Val(glfDtMesFinal)" gives the period. With months 3 and 4 the
        ' period sums months 3 to 4, while year to date sums months 1 to 4. Only the month of
        ' dtmovimento is tested, and the query has no year condition.
        glbSQL = glbSQL & "           WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaprevistaliquida"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                    AS vlprevisaoinicial,"
        glbSQL = glbSQL & "    Sum (CASE"
        glbSQL = glbSQL & "           WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaprevistaliquida"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                    AS vlprevistaano,"
        glbSQL = glbSQL & "    Sum (CASE"
        ' This is the only revenue column limited to the period. The others run from the start of
        ' the year to the final month.
        glbSQL = glbSQL & "           WHEN Month (dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlreceitaarrecadadaliquida"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                    AS vlarrecadadobim,"
        glbSQL = glbSQL & "    Sum (CASE"
        glbSQL = glbSQL & "           WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaarrecadadaliquida"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                    AS vlarrecadadoano"
        ' Each revenue joins its balance rows on unit and revenue code. Hierarchy rows hn then
        ' link the revenue's own nature to a parent nature nr, so one revenue adds its amounts to
        ' every parent of level 3 or less that the hierarchy lists for it.
        glbSQL = glbSQL & " FROM   receita,"
        glbSQL = glbSQL & "    dataview_saldo_receita saldoreceita,"
        ' glbPrefixoPPA is put in front of "ppa", so the hierarchy and level tables are read
        ' through a three-part name from a database whose name starts with that prefix.
        glbSQL = glbSQL & "    " & glbPrefixoPPA & "ppa.dbo.ppahierarquianaturezareceita hn,"
        glbSQL = glbSQL & "    dataview_natureza_receita nr,"
        glbSQL = glbSQL & "    " & glbPrefixoPPA & "ppa.dbo.PPANaturezaReceitaNivel nv"
        glbSQL = glbSQL & " Where Receita.cdUnidadeGestora = saldoreceita.cdUnidadeGestora"
        glbSQL = glbSQL & "    AND receita.cdreceita = saldoreceita.cdreceita"
        glbSQL = glbSQL & "    AND hn.idnaturezareceita = receita.idnaturezareceita"
        glbSQL = glbSQL & "    AND nr.idnaturezareceita = hn.idnaturezareceitapai"
        glbSQL = glbSQL & "    AND nr.idnaturezareceitanivel = nv.idnaturezareceitanivel"
        ' This keeps only parents of levels 1 to 3, so the sheet never shows deeper natures, even
        ' though their amounts reach the level 1 to 3 rows.
        glbSQL = glbSQL & "    AND nv.nrnivel <= 3"
        ' Only groups whose first-level number is 7 or 8 are reported in this block.
        glbSQL = glbSQL & "    AND dbo.Funretornanivel(nr.cdnaturezareceita, 1) IN ( 7, 8 )"
        ' A unit code of 9999 adds no unit condition, so balances from every unit are summed. Any
        ' other value keeps only that unit's balances.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL = glbSQL & " GROUP  BY dbo.Funretornanivel(nr.cdnaturezareceita, 1),"
        glbSQL = glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 2),"
        glbSQL = glbSQL & "    dbo.Funretornanivel(nr.cdnaturezareceita, 3),"
        glbSQL = glbSQL & "    nr.dsNaturezaReceita"
        ' HAVING drops groups whose sums are all zero. A nature with no forecast and no collection
        ' in the chosen months therefore prints no row.
        glbSQL = glbSQL & " HAVING Sum (CASE"
        glbSQL = glbSQL & "         WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaprevistaliquida"
        glbSQL = glbSQL & "         ELSE 0"
        glbSQL = glbSQL & "       END) <> 0"
        glbSQL = glbSQL & "   OR Sum (CASE"
        glbSQL = glbSQL & "             WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaprevistaliquida"
        glbSQL = glbSQL & "             ELSE 0"
        glbSQL = glbSQL & "           END) <> 0"
        glbSQL = glbSQL & "   OR Sum (CASE"
        glbSQL = glbSQL & "             WHEN Month (dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlreceitaarrecadadaliquida"
        glbSQL = glbSQL & "             ELSE 0"
        glbSQL = glbSQL & "           END) <> 0"
        glbSQL = glbSQL & "   OR Sum (CASE"
        glbSQL = glbSQL & "             WHEN Month (dtmovimento) <= " & glfDtMesFinal & " THEN vlreceitaarrecadadaliquida"
        glbSQL = glbSQL & "             ELSE 0"
        glbSQL = glbSQL & "           END) <> 0"
        ' A parent carries 0 in its lower levels, so it sorts ahead of its children. For example,
        ' (7,0,0) comes before (7,1,0), which comes before (7,1,1). The column choice below relies
        ' on this order.
        glbSQL = glbSQL & " ORDER BY Nivel1, Nivel2, Nivel3"

        ' The block runs only when supCreateRecordset returns True, because Not True compares
        ' equal to 0. If the revenue query cannot be opened, the whole method, including the
        ' expense block, does nothing.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.TpRsSomenteLeitura, glbPlataforma, snpReceitaIntra)) = 0 Then
            ' Marks the current section as 3 in shared state before any header call made by this
            ' loop.
            glfQuadroXLS = 3
            While snpReceitaIntra.EOF = False
                ' The cancel flag is checked once per row. A cancel jumps past everything left,
                ' including the total row and the expense block, straight to closing the
                ' recordsets.
                If glbRelatorioCancelado = True Then GoTo FimImprime

                ' Page break test: if the current row and the row three lines further on fall on
                ' different pages, a new page and header start first. With 50 lines per page, row
                ' 48 gives Int(0.96)=0 and Int(1.02)=1, so it breaks. Row 46 gives 0 and 0, so it
                ' does not.
                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                ' A new header follows every forced page break, so each page begins with the
                ' column titles.
                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                    subXLSNovaPagina(glfLinhaXLS)
                    ImprimeCabecalhoXLS2015()
                End If

                ' Unlike the expense loop, revenue values are per row and are not carried over.
                ' Each row shows only its own sums.
                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                ' Indentation is chosen from the levels. For example, (7,0,0) goes to column 1,
                ' (7,2,0) to column 2 and (7,2,1) to column 3, so deeper natures start further
                ' right.
                If snpReceitaIntra("Nivel2").Value = 0 And snpReceitaIntra("Nivel3").Value = 0 Then
                    glfColuna = 1
                ElseIf snpReceitaIntra("Nivel3").Value = 0 Then
                    glfColuna = 2
                Else
                    glfColuna = 3
                End If

                ' A NULL sum becomes 0, so the divisions and differences below never see NULL.
                glfVlPrevisaoIni = If(IsNull(snpReceitaIntra("vlPrevisaoInicial").Value) = True, 0, snpReceitaIntra("vlPrevisaoInicial").Value)

                glfVlPrevisaoAno = If(IsNull(snpReceitaIntra("vlPrevistaAno").Value) = True, 0, snpReceitaIntra("vlPrevistaAno").Value)

                glfVlArrecadadoBim = If(IsNull(snpReceitaIntra("vlArrecadadoBim").Value) = True, 0, snpReceitaIntra("vlArrecadadoBim").Value)

                glfVlArrecadadoAno = If(IsNull(snpReceitaIntra("vlArrecadadoAno").Value) = True, 0, snpReceitaIntra("vlArrecadadoAno").Value)

                ' When glfGeracaoRelatorio is set, the nature's description is printed. Otherwise
                ' the dotted level code is printed, for example "7.2.1" from levels 7, 2 and 1.
                If glfGeracaoRelatorio Then
                    ' The sixth argument is 1 only for column-1 rows. Every cell of a row passes
                    ' the same value, so top-level rows are marked alike across the whole line.
                    subXLSImprimeCelula(snpReceitaIntra("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
                Else
                    subXLSImprimeCelula(snpReceitaIntra("Nivel1").Value & "." & snpReceitaIntra("Nivel2").Value & "." & snpReceitaIntra("Nivel3").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
                End If

                ' The nested If always yields glfColuna itself, so the label cell is merged from
                ' its indent column through column 3.
                subXLSAgrupaCelulas(glfLinhaXLS, If(glfColuna = 1, 1, If(glfColuna = 2, 2, 3)), glfLinhaXLS, 3, 0, False)


                ' Money cells are divided by glfValor before printing. With glfValor = 1000, a sum
                ' of 1500000 prints as 1500. Percentages are not scaled.
                subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)


                ' The percentage is reset and computed only when the annual forecast is nonzero,
                ' so a zero forecast prints 0 instead of dividing by zero. Period collection 250
                ' against an annual forecast of 1000 prints 25.
                glfPercen = 0
                If glfVlPrevisaoAno <> 0 Then
                    glfPercen = glfVlArrecadadoBim / glfVlPrevisaoAno * 100
                End If

                ' Percentage cells pass format 3 instead of glfMascaraXLS.
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", 3, "", False, 0)


                subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)


                ' Year-to-date collection against the annual forecast. For example, 800 of 1000
                ' prints 80.
                glfPercen = 0
                If glfVlPrevisaoAno <> 0 Then
                    glfPercen = glfVlArrecadadoAno / glfVlPrevisaoAno * 100
                End If

                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", 3, "", False, 0)

                ' The balance still to collect is forecast minus collected. For example, 1000 -
                ' 800 gives 200, and an amount collected above the forecast gives a negative
                ' value.
                glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno

                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                ' The row cursor is advanced first, so the border call targets the row just
                ' written, using glfLinhaXLS - 1 and columns 3 to 10.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138, 0, 0, 0)

                snpReceitaIntra.MoveNext()
            End While

            ' If the cursor still stands at row 9 after the loop, the header is printed again
            ' before the total row.
            If glfLinhaXLS = 9 Then
                ImprimeCabecalhoXLS2015()
            End If

            ' glfColuna is forced to 1 so that every total cell gets the same sixth argument as a
            ' top-level row.
            glfColuna = 1
            ' The revenue TOTAL row prints only when glfReceitaDespesaXLS is 3. This method never
            ' sets it to 3, so that value must come from earlier state.
            If glfReceitaDespesaXLS = 3 Then
                ' The totals come from glfVl...Intra fields, not from the rows summed in the loop
                ' above. If those fields are not filled, the TOTAL row can disagree with the
                ' printed rows.
                subXLSImprimeCelula("TOTAL", glfLinhaXLS, 1, "E", 6, 1, "", 0, 0, "", 0, "", False, 0)

                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

                ' TOTAL geral intraorçamentárias
                subXLSImprimeCelula(glfVlPrevisaoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlPrevisaoIntraAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlArrecadadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                ' The same zero guard as in the row loop applies to the total percentages.
                glfPercen = 0
                If glfVlPrevisaoIntraAno <> 0 Then
                    glfPercen = glfVlArrecadadoIntraBim / glfVlPrevisaoIntraAno * 100
                End If

                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", 3, "", False, 0)

                subXLSImprimeCelula(glfVlArrecadadoIntraAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                glfPercen = 0
                If glfVlPrevisaoIntraAno <> 0 Then
                    glfPercen = glfVlArrecadadoIntraAno / glfVlPrevisaoIntraAno * 100
                End If

                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", 3, "", False, 0)

                ' The total balance is computed inline, without reusing glfVlCalculo.
                subXLSImprimeCelula((glfVlPrevisaoIntraAno - glfVlArrecadadoIntraAno) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                ' The total row gets its border from column 1 through column 10, while detail rows
                ' start at column 3.
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 10, 12, -4138, 0, 1, -4138, 0, 0, 0)

                ' The cursor skips two rows, leaving one blank line before the expense block.
                subXLSPulaLinha(2, glfLinhaXLS)

            End If

            'Imprime o Quadro Despesa
            glbSQL = "  SELECT Nivel1,Nivel2,dsCatEconomica,sum(vlOrcadoInicial) as vlOrcadoInicial,sum(vlCredAdic) as vlCredAdic,sum(vlOrcadoAno) as vlOrcadoAno, sum(vlEmpenhadoBim) as vlEmpenhadoBim, sum(vlEmpenhadoAno) as vlEmpenhadoAno, sum(vlLiquidadoBim) as vlLiquidadoBim, sum(vlLiquidadoAno) as vlLiquidadoAno, "

            ' The vlNaoProcessado column exists only when the final month is 12. Every UNION
            ' member below adds its own under the same test, keeping the column counts equal. The
            ' print loop also reads the field only under that test, because the recordset has no
            ' such field in other months.
            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " SUM(vlNaoProcessado) vlNaoProcessado, "
            End If

            ' Query shape: an outer SELECT sums a derived table a1 that unions three branches (two
            ' catalog rows labelled by literals, plus expense-nature rows) and groups them by
            ' Nivel1, Nivel2 and dsCatEconomica. Two more catalog branches are then unioned onto
            ' that result, and the final ORDER BY sorts everything.
            glbSQL = glbSQL & " sum(vlDespesasPagas) as vlDespesasPagas from ( "
            ' First branch: all level-2 catalog rows of first-level category 3 are summed into one
            ' row with Nivel2 forced to 0 and a fixed description.
            glbSQL = glbSQL & " SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1,  0 AS Nivel2,'DESPESAS CORRENTES' AS dsCatEconomica, "
            ' The initial budget counts vlInicial only for month 1 of Year(glbDtMovimento).
            ' Additional credits are the updated value at the final month minus vlInicial over the
            ' whole year. With 1200 updated at month 4 and 1000 initial in month 1, vlCredAdic is
            ' 200.
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            ' As in the revenue query, BETWEEN gives the period and "<= glfDtMesFinal" gives year
            ' to date. Here both are also limited to the year of glbDtMovimento.
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            If Val(glfDtMesFinal) = 12 Then
                ' Committed but not yet realized, summed up to the final month. For example,
                ' committed 900 and realized 700 gives 200.
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
            End If

            ' vlpago is summed with no year or month condition.
            glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

            ' The extra table in FROM, the cdEntidade join and the unit filter are all guarded by
            ' the same test. If one is changed without the others, QueryEntidadeLRF is either
            ' cross-joined or referenced without being listed.
            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            Else
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
            End If

            ' The catalog levels come from slices of cdCategoriaEconomica: character 1 is level 1,
            ' character 2 is level 2 and characters 3 to 4 are level 3. For example, "3191" gives
            ' 3, 1 and 91.
            glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
            ' Catalog rows must have levels 4 to 7 at zero and level 2 above zero. Each matched
            ' row is therefore a level-2 category, summed here under its first-level code.
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            End If

            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 > 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel1 = 3  "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' Only entities below 100 and balance rows with function, program and subprogram all 0
            ' are counted.
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdFuncao = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdPrograma = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdSubPrograma = 0"
            glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
            ' As in the revenue query, groups whose sums are all zero are dropped.
            glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) <> 0 "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
            End If

            ' Second branch: the same summing as the first branch, applied to first-level category
            ' 4 under a different fixed description.
            glbSQL = glbSQL & " UNION SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, 0 AS Nivel2,'DESPESAS DE CAPITAL' AS dsCatEconomica, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
            End If

            glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            Else
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
            End If

            glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            End If

            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 > 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel1 = 4 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdFuncao = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdPrograma = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdSubPrograma = 0"
            glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
            glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) <> 0 "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
            End If

            'Nível 1 e 2
            glbSQL = glbSQL & " UNION SELECT dbo.funRetornaNivel(nd.cdNaturezaDespesa,1) AS Nivel1,"
            ' Third branch: expense natures at levels 1 and 2, reached through the hierarchy in
            ' the same way as the revenue query. A parent at level 1 comes out with Nivel2 = 0, so
            ' it shares a key with the catalog rows above.
            glbSQL = glbSQL & " dbo.funRetornaNivel(nd.cdNaturezaDespesa,2) AS Nivel2,"
            glbSQL = glbSQL & " nd.dsNaturezaDespesa AS dsCatEconomica,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlOrcado"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlOrcadoInicial,"
            glbSQL = glbSQL & " SUM(CASE"
            ' Additional credits are special, extraordinary and supplementary credits minus
            ' reductions. The updated budget adds the "MenosEstorno" variants of the same fields
            ' to vlOrcado.
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlCredAdic,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlOrcado "
            glbSQL = glbSQL & "                                               + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno )"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlOrcadoAno,"
            glbSQL = glbSQL & " SUM(CASE"
            ' Committed is gross commitment minus cancellations. For example, 1000 gross and 100
            ' cancelled gives 900.
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - vlAnulado)"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlEmpenhadoBim,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlEmpenhadoBruto - vlAnulado"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlEmpenhadoAno,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlLiquidadoBim,"
            glbSQL = glbSQL & " SUM(CASE"
            glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno"
            glbSQL = glbSQL & "        ELSE 0"
            glbSQL = glbSQL & "     END)                                    AS vlLiquidadoAno"
            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(CASE"
                ' Not processed is gross commitment minus liquidated and cancelled amounts, using
                ' their "MenosEstorno" variants. For example, 1000 - (600 + 100) gives 300.
                glbSQL = glbSQL & "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN (vlEmpenhadoBruto - (vlLiquidadoMenosEstorno + vlAnuladoMenosEstorno))"
                glbSQL = glbSQL & "         ELSE 0"
                glbSQL = glbSQL & "      END) AS vlNaoProcessado"
            End If

            ' A row with zero retention whose month falls between 1 and the final month
            ' contributes vlPagoMenosEstorno. Any other row contributes vlRetencaoMenosEstorno.
            ' For example, retention 0 and paid 500 adds 500, while retention 50 adds 50.
            glbSQL = glbSQL & " ,SUM(CASE WHEN vlRetencaoMenosEstorno = 0 AND MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal
            glbSQL = glbSQL & "           THEN vlPagoMenosEstorno ELSE vlRetencaoMenosEstorno END) AS vlDespesasPagas "

            glbSQL = glbSQL & " FROM   Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.ppahierarquiaNaturezadespesa HN,"
            glbSQL = glbSQL & " DATAVIEW_NATUREZA_DESPESA nd,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaNivel NV"
            glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            glbSQL = glbSQL & "   AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & "   AND hn.idNaturezaDespesa = despesa.idNaturezaDespesa"
            glbSQL = glbSQL & "   AND nd.idNaturezaDespesa = hn.idNaturezaDespesapai"
            ' Only expenses whose category level 3 is 91 are taken, at nature levels 1 and 2.
            glbSQL = glbSQL & "   AND DESPESA.cdCategoriaNivel3 = 91"
            glbSQL = glbSQL & "   AND ND.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel"
            glbSQL = glbSQL & "   AND NV.nrNivel <= 2"
            ' Months after the final month are removed in WHERE, so the "<= glfDtMesFinal" tests
            ' inside the sums are always true for this branch.
            glbSQL = glbSQL & "   AND MONTH(dtMovimento) <= " & glfDtMesFinal

            ' This branch filters by unit on the balance view and ignores glfInstituicao, unlike
            ' the catalog branches.
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            glbSQL = glbSQL & " GROUP  BY dbo.funRetornaNivel(nd.cdNaturezaDespesa,1),"
            glbSQL = glbSQL & "           dbo.funRetornaNivel(nd.cdNaturezaDespesa,2),"
            glbSQL = glbSQL & "           nd.dsNaturezaDespesa"
            glbSQL = glbSQL & " HAVING SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlOrcado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlOrcado "
            glbSQL = glbSQL & "                                                   + vlCreditoEspecial + vlCreditoExtraordinario + vlCreditoSuplementar - vlReducaoOrcamentaria )"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - vlAnulado)"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlEmpenhadoBruto - vlAnulado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlLiquidado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"
            glbSQL = glbSQL & "     OR SUM(CASE"
            glbSQL = glbSQL & "               WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN vlLiquidado"
            glbSQL = glbSQL & "               ELSE 0"
            glbSQL = glbSQL & "            END) <> 0"

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " OR SUM(CASE"
                glbSQL = glbSQL & "         WHEN month(MONTH(dtMovimento)) <= " & glfDtMesFinal & " THEN (vlEmpenhadoBruto - (vlLiquidado + vlAnulado))"
                glbSQL = glbSQL & "         ELSE 0"
                glbSQL = glbSQL & "      END) <> 0"
            End If

            ' This closes the derived table as a1 and regroups it, so rows from the three branches
            ' with the same Nivel1, Nivel2 and description are added into one.
            glbSQL = glbSQL & " )a1 group by Nivel1,Nivel2,dsCatEconomica "

            ' Fourth branch, outside a1: first-level catalog rows (Nivel2 = 0) of categories 3 and
            ' 4 with their own description. They are matched only on the first character of
            ' cdCategoriaEconomica, and unlike the other catalog branches, function, program and
            ' subprogram are not restricted here.
            glbSQL = glbSQL & "  UNION SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, dsCatEconomica, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
            End If

            glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            Else
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
            End If

            glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            End If

            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel1 BETWEEN 3 AND 4 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
            glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) <> 0 "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
            End If

            ' Fifth branch: level-2 catalog rows of categories 3 and 4, matched on all three
            ' slices, with each category's own description and Nivel2.
            glbSQL = glbSQL & " UNION SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, dsCatEconomica, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAno "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
            End If

            glbSQL = glbSQL & " ,sum(vlpago) AS vlDespesasPagas "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            Else
                glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario "
            End If

            glbSQL = glbSQL & " WHERE QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = 0 AND QueryCatEconomica.cdCategoriaNivel5 = 0 "

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            End If

            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 > 0 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel1 BETWEEN 3 AND 4 "
            glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = 91"

            If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
                glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdFuncao = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdPrograma = 0 "
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdSubPrograma = 0"
            glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, dsCatEconomica "
            glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) <> 0 "

            If Val(glfDtMesFinal) = 12 Then
                glbSQL = glbSQL & " OR SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) <> 0 "
            End If

            ' Ordering by Nivel1 and then Nivel2 puts rows that share a key next to each other,
            ' which the control break in the print loop requires.
            glbSQL = glbSQL & " ORDER BY Nivel1,"
            glbSQL = glbSQL & "          Nivel2,"
            glbSQL = glbSQL & "          dsCatEconomica"


            ' If the expense query cannot be opened, the method returns at once.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.TpRsSomenteLeitura, glbPlataforma, snpDespesaIntra)) <> 0 Then Exit Sub

            ' Marks the current section as 4 in shared state before the expense headers are
            ' printed.
            glfQuadroXLS = 4

            ' Setup happens only when the expense query returned rows. Then the first group key is
            ' stored, glfReceitaDespesaXLS is set to 4 and the expense header is printed, twice if
            ' the cursor stands at row 9.
            If snpDespesaIntra.EOF = False Then
                ' A new page is started only when the recordset reports position 0 for its first
                ' row.
                If snpDespesaIntra.AbsolutePosition = 0 Then
                    subXLSNovaPagina(glfLinhaXLS)
                End If
                ' The group key concatenates the two levels as text. For example, Nivel1 3 with
                ' Nivel2 1 gives "31", and each later row is compared against this string.
                glfNivel = snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value
                glfReceitaDespesaXLS = 4
                If glfLinhaXLS = 9 Then ImprimeCabecalhoXLS2015()
                glfColuna = 1
                glfReceitaDespesaXLS = 4
                ImprimeCabecalhoXLS2015()
            End If

            ' The first group always starts in column 1, whatever its Nivel2 is. Later groups pick
            ' their column when the key changes.
            glfColuna = 1
            glfVlOrcadoIni = 0
            glfVlOrcadoAno = 0
            glfVlEmpenhadoBim = 0
            glfVlEmpenhadoAno = 0
            glfVlLiquidadoBim = 0
            glfVlLiquidadoAno = 0
            glfVlCalculo = 0
            glfPercen = 0
            glfVlDespesasPagas = 0

            ' Control break: each row adds into running totals, and the cursor then moves on. If
            ' the next row has a different key, or there is none, the totals are printed on the
            ' current sheet row and reset. Rows sharing a key, even from different UNION branches,
            ' collapse into one sheet line.
            Do While snpDespesaIntra.EOF = False
                If glbRelatorioCancelado Then GoTo FimImprime

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                    subXLSNovaPagina(glfLinhaXLS)
                    ImprimeCabecalhoXLS2015()
                End If

                If glfGeracaoRelatorio Then
                    ' The label is written on every row at the same sheet row, so a later row of
                    ' the group overwrites it. The line shows the last row's description or code.
                    subXLSImprimeCelula(snpDespesaIntra("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
                Else
                    subXLSImprimeCelula(snpDespesaIntra("Nivel1").Value & "." & snpDespesaIntra("Nivel2").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
                End If

                ' The label cell is merged from the current indent column through column 3.
                subXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3, 0, False)

                glfVlOrcadoIni = glfVlOrcadoIni + If(IsNull(snpDespesaIntra("vlOrcadoInicial").Value) = True, 0, snpDespesaIntra("vlOrcadoInicial").Value)
                ' The amount returned by funRetornaValorCorrecao for the row's two levels is taken
                ' off the initial-budget total, once per recordset row.
                glfVlOrcadoIni = glfVlOrcadoIni - funRetornaValorCorrecao(snpDespesaIntra("Nivel1").Value, snpDespesaIntra("Nivel2").Value, 0, True)
                glfVlCredAdic = glfVlCredAdic + If(IsNull(snpDespesaIntra("vlCredAdic").Value) = True, 0, snpDespesaIntra("vlCredAdic").Value)
                glfVlOrcadoAno = glfVlOrcadoAno + If(IsNull(snpDespesaIntra("VlOrcadoAno").Value) = True, 0, snpDespesaIntra("VlOrcadoAno").Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + If(IsNull(snpDespesaIntra("vlEmpenhadoBim").Value) = True, 0, snpDespesaIntra("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + If(IsNull(snpDespesaIntra("vlEmpenhadoAno").Value) = True, 0, snpDespesaIntra("vlEmpenhadoAno").Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + If(IsNull(snpDespesaIntra("vlLiquidadoBim").Value) = True, 0, snpDespesaIntra("vlLiquidadoBim").Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + If(IsNull(snpDespesaIntra("vlLiquidadoAno").Value) = True, 0, snpDespesaIntra("vlLiquidadoAno").Value)

                glfVlDespesasPagas = glfVlDespesasPagas + If(IsNull(snpDespesaIntra("vlDespesasPagas").Value) = True, 0, snpDespesaIntra("vlDespesasPagas").Value)

                ' The not-processed field is read only in December, because the query adds that
                ' column only then.
                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado + If(IsNull(snpDespesaIntra("vlNaoProcessado").Value) = True, 0, snpDespesaIntra("vlNaoProcessado").Value)
                End If

                ' The cursor moves on before the key test, so the next row decides whether the
                ' group just summed is complete.
                snpDespesaIntra.MoveNext()

                If snpDespesaIntra.EOF = False Then
                    ' A key change flushes the finished group onto the current sheet row before
                    ' the next row's amounts are added.
                    If glfNivel <> snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value Then

                        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        ' The balance still to commit is the updated budget minus year-to-date
                        ' commitments. For example, 1200 - 900 gives 200, which prints in column
                        ' 8.
                        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno

                        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        ' The balance still to liquidate is the updated budget minus year-to-date
                        ' liquidations, which prints in column 11.
                        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno

                        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        subXLSImprimeCelula(glfVlDespesasPagas / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                        If Val(glfDtMesFinal) = 12 Then
                            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)
                        End If

                        subXLSPulaLinha(1, glfLinhaXLS)
                        ' The border runs to column 13 in December, when the not-processed column
                        ' is printed, and to column 12 otherwise.
                        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), 0, 0, 0, 1, -4138, 0, 0, 0)

                        ' All running totals are reset so that the next group starts from zero.
                        glfVlOrcadoIni = 0
                        glfVlCredAdic = 0
                        glfVlOrcadoAno = 0
                        glfVlEmpenhadoBim = 0
                        glfVlEmpenhadoAno = 0
                        glfVlLiquidadoBim = 0
                        glfVlLiquidadoAno = 0
                        glfVlNaoProcessado = 0
                        glfVlCalculo = 0
                        glfPercen = 0
                        glfVlDespesasPagas = 0
                        ' The key is taken from the row now under the cursor, which is the first
                        ' row of the next group.
                        glfNivel = snpDespesaIntra("Nivel1").Value & snpDespesaIntra("Nivel2").Value

                        ' The next group is indented by its Nivel2: 0 places it in column 1,
                        ' anything else in column 2.
                        If snpDespesaIntra("Nivel2").Value = 0 Then
                            glfColuna = 1
                        Else
                            glfColuna = 2
                        End If
                    End If
                Else

                    ' At the end of the recordset the last group has no following key to trigger a
                    ' flush, so it is printed here with the same cell layout.
                    subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno

                    subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno

                    subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(glfVlDespesasPagas / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    If Val(glfDtMesFinal) = 12 Then
                        subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    End If

                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), 0, 0, 0, 1, -4138, 0, 0, 0)

                End If
            Loop

            ' The expense TOTAL row prints only when glfReceitaDespesaXLS is 4. That value is set
            ' above only when the expense query returned rows, unless it was already 4.
            If glfReceitaDespesaXLS = 4 Then
                subXLSImprimeCelula("TOTAL", glfLinhaXLS, 1, "E", 6, 1, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

                ' TOTAL geral intraorçamentárias
                subXLSImprimeCelula(glfVlOrcadoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlOrcadoAnoIntra / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlEmpenhadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlEmpenhadoIntraAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                ' The total balance still to commit is the intra updated budget minus intra
                ' year-to-date commitments.
                glfVlCalculo = glfVlOrcadoAnoIntra - glfVlEmpenhadoIntraAno

                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlLiquidadoIntraBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlLiquidadoIntraAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                glfVlCalculo = glfVlOrcadoAnoIntra - glfVlLiquidadoIntraAno

                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                subXLSImprimeCelula(glfVlDespesasPagasIntra / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)

                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula(glfVlNaoProcessadoIntra / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, If(glfColuna = 1, 1, 0), "", 0, 0, "", glfMascaraXLS, "", False, 0)
                End If

                subXLSPulaLinha(1, glfLinhaXLS)

                ' The total row gets its border from column 1 through column 12 or 13, matching
                ' the width used for the detail rows.
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), 12, -4138, 0, 1, -4138, 0, 0, 0)
            End If

' Both the cancel jumps and normal completion arrive here.
FimImprime:

            ' Both recordsets are closed whether the loops finished or were cancelled.
            snpReceitaIntra.Close()
            snpDespesaIntra.Close()
        End If
    End Sub

End Class
