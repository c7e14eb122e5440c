' Builds the contingency reserve rows of an Excel budget-execution report from two ledgers. One
' SQL statement is assembled from shared global settings: the reporting year, the first and last
' month of the period, the unit filter and the scale divisor. It is a UNION of a per-transaction
' expense query and a balance-table query, both limited to categories 7.7.99 and 9.9.99. Each
' returned group is corrected, written as one spreadsheet row through the subXLS helpers, and then
' the shared accumulators are zeroed before the next group. Column layout and the extra "not
' processed" column depend on whether the period closes the year.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Every glfVl* total is zeroed first, so a failed query exits with the totals at zero. The
    ''' worksheet cursor glfLinhaXLS advances by one row per returned group.
    ''' </summary>
    Private Sub TrataReservaRPPS()
        Dim rsRegistro As VBLibrary.DAORecordset
        Dim nvlValorCorrecao As Decimal

        ' These are shared globals, not locals, so any leftover totals from a previous report
        ' section must be cleared here.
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

        ' The first SELECT reads expense movements. Yearly columns sum months up to glfDtMesFinal,
        ' and the period columns sum months glfDtMesInicial..glfDtMesFinal inclusive. For example,
        ' with months 11 and 12, the period sums November and December and the yearly column sums
        ' January through December.
        glbSQL = "SELECT D.cdCategoriaNivel1 Nivel1, D.cdCategoriaNivel2 AS Nivel2, D.cdCategoriaNivel3 AS Nivel3,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlOrcadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoInicial,"
        'Crédito Suplementar No Ano
        glbSQL = glbSQL & " SUM(CASE"
        ' Additional credits net out reductions. For example, supplementary 200, reduction 50 and
        ' no special or extraordinary credits give vlCredAdic 150.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlCredAdic,"
        glbSQL = glbSQL & " SUM(CASE"
        ' The updated budget is the initial budget plus the same credit terms, so with initial
        ' 1000 and the figures above, vlOrcadoAno is 1150.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno "
        glbSQL = glbSQL & "                                          - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno "
        glbSQL = glbSQL & "                                          + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        ' Val() turns the start month into a number before it is concatenated. The end month is
        ' inserted as stored.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoBim,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoBim,"
        'LIQUIDADO DO ANO
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoAno"

        ' The not-processed column is added only for a year-end period from 2007 on. The same
        ' condition guards the matching column in the second SELECT, keeping both halves of the
        ' UNION at the same column count and order.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & ", SUM(CASE"
            ' For example, gross commitment 500 minus (annulled 20 + liquidated 400) gives 80 not
            ' processed.
            glbSQL = glbSQL & "       WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " THEN (vlEmpenhadoBruto - (vlAnulado + vlLiquidadoMenosEstorno))"
            glbSQL = glbSQL & "       ELSE 0"
            glbSQL = glbSQL & "     END) AS vlNaoProcessado "
        End If

        ' A row with nonzero retention contributes its retention amount whatever its month. A row
        ' with zero retention contributes its paid amount only inside the period window, and 0
        ' otherwise.
        glbSQL = glbSQL & " ,SUM(CASE WHEN SD.vlRetencaoMenosEstorno = 0 AND Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal
        glbSQL = glbSQL & "           THEN SD.vlPagoMenosEstorno ELSE SD.vlRetencaoMenosEstorno END) AS vlDespesasPagas "

        ' The two sources are joined in the WHERE clause on unit and expense code, not with JOIN
        ' syntax.
        glbSQL = glbSQL & " FROM   Despesa D,"
        glbSQL = glbSQL & "        DATAVIEW_SALDO_DESPESA SD"

        glbSQL = glbSQL & " WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora"

        ' A unit code of 9999 adds no unit filter, so every unit is summed.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' Only two category triples are read: 7.7.99 and 9.9.99. Grouping by the three levels
        ' yields at most one row per triple from this SELECT.
        glbSQL = glbSQL & "  AND D.cdDespesa = SD.cdDespesa" & _
                           "  AND ( ( D.cdCategoriaNivel1 = 7" & _
                           "      AND D.cdCategoriaNivel2 = 7" & _
                           "      AND D.cdCategoriaNivel3 = 99 )" & _
                           "     OR ( D.cdCategoriaNivel1 = 9" & _
                           "      AND D.cdCategoriaNivel2 = 9" & _
                           "      AND D.cdCategoriaNivel3 = 99 ) )"
        glbSQL = glbSQL & " GROUP BY D.cdCategoriaNivel1, D.cdCategoriaNivel2, D.cdCategoriaNivel3"
        ' Groups whose listed sums are all zero are dropped, so a category with no activity prints
        ' nothing. The UNION keyword is appended on the same statement, so the second SELECT
        ' follows directly.
        glbSQL = glbSQL & " HAVING SUM(CASE" & _
                           "               WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlOrcadoMenosEstorno" & _
                           "               ELSE 0" & _
                           "            END) <> 0" & _
                           "     OR SUM(CASE" & _
                           "               WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno " & _
                           "                                                 - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno " & _
                           "                                                 + vlCreditoExtraordinarioMenosEstorno )" & _
                           "               ELSE 0" & _
                           "            END) <> 0" & _
                           "     OR SUM(CASE" & _
                           "               WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlEmpenhadoLiquido" & _
                           "               ELSE 0" & _
                           "            END) <> 0" & _
                           "     OR SUM(CASE" & _
                           "               WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlEmpenhadoLiquido" & _
                           "               ELSE 0" & _
                           "            END) <> 0" & _
                           "     OR SUM(CASE" & _
                           "               WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno" & _
                           "               ELSE 0" & _
                           "            END) <> 0" & _
                           "     OR SUM(CASE" & _
                           "               WHEN Month(dtMovimento) <= " & glfDtMesFinal & " THEN vlLiquidadoMenosEstorno" & _
                           "               ELSE 0" & _
                           "            END) <> 0" : glbSQL = glbSQL & " UNION   "

        ' The second SELECT reads a balance table keyed by year and month. Its columns match the
        ' first SELECT by position, so the aliases of the first SELECT name the result columns.
        glbSQL = glbSQL & " SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, QueryCatEconomica.cdCategoriaNivel3 as Nivel3, "
        'saldo inicial
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "

        'Orçado atual
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic, "

        'Orçado Ano
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) AS vlOrcadoAno, "

        'Empenhado Bimestre
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "

        'Empenhado Ano
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "

        ' Realized amounts fill both liquidated columns: the period window here and the year to
        ' date in the next line.
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlLiquidadoBim, "

        glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) AS vlLiquidadoAno "

        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            ' Not processed here is committed minus realized up to the final month, under the same
            ' year-end condition as the first SELECT.
            glbSQL = glbSQL & ", SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If

        ' Paid amounts are summed with no year or month filter.
        glbSQL = glbSQL & ", sum(vlpago) AS vlDespesasPagas "

        If Val(glfCdUG) <> 9999 Then
            ' QueryEntidadeLRF is joined only when filtering by unit, because the unit code is
            ' read from it. The trailing AND, or the bare WHERE in the other branch, lets the next
            ' condition attach in either case.
            glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            glbSQL = glbSQL & " WHERE RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            glbSQL = glbSQL & " AND "
        Else
            glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario WHERE "
        End If

        ' The category code is split by position, so "7799" gives level 1 = 7, level 2 = 7 and
        ' level 3 = 99.
        glbSQL = glbSQL & " QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
        glbSQL = glbSQL & " AND ((QueryCatEconomica.cdCategoriaNivel1 = 7 AND QueryCatEconomica.cdCategoriaNivel2 = 7 AND QueryCatEconomica.cdCategoriaNivel3 = 99) "
        glbSQL = glbSQL & " OR (QueryCatEconomica.cdCategoriaNivel1 = 9 AND QueryCatEconomica.cdCategoriaNivel2 = 9 AND QueryCatEconomica.cdCategoriaNivel3 = 99)) "

        ' Only rows with a positive category code and an entity code below 100 are included.
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "

        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, QueryCatEconomica.cdCategoriaNivel3 "
        ' The same all-zero filter as the first half is applied, using the balance-table columns.
        glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlEmpenhado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0),0)) <> 0 "
        ' ORDER BY applies to the whole UNION and uses the first SELECT's aliases. Descending
        ' Nivel1 prints 9.9.99 groups before 7.7.99 groups.
        glbSQL = glbSQL & " ORDER BY Nivel1 DESC, Nivel2"

        ' If the recordset cannot be opened, nothing is printed and the totals stay at zero.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rsRegistro) Then Exit Sub

        Do While Not rsRegistro.EOF
            'Acumula_______________________________________________________________________________________________
            glfVlOrcadoIni = glfVlOrcadoIni + If(IsNull(rsRegistro("vlOrcadoInicial").Value), 0, rsRegistro("vlOrcadoInicial").Value)
            ' Null sums become 0. Because the totals are zeroed at the end of each pass, each "+"
            ' effectively takes just this row's value.
            glfVlCredAdic = glfVlCredAdic + If(IsNull(rsRegistro("vlCredAdic").Value), 0, rsRegistro("vlCredAdic").Value)

            'Buscar valor a corrigir do Orçado Inicial
            nvlValorCorrecao = funRetornaValorCorrecao(rsRegistro("Nivel1").Value, rsRegistro("Nivel2").Value, rsRegistro("Nivel3").Value, False)

            'Corrigir Valores
            glfVlOrcadoIni = glfVlOrcadoIni - nvlValorCorrecao
            ' The correction moves an amount from the initial budget to additional credits, so
            ' their sum is unchanged. A correction of 30 on initial 1000 and credits 150 gives 970
            ' and 180.
            glfVlCredAdic = glfVlCredAdic + nvlValorCorrecao

            ' The field name differs in case from the vlOrcadoAno alias in the SQL.
            glfVlOrcadoAno = glfVlOrcadoAno + If(IsNull(rsRegistro("VlOrcadoAno").Value), 0, rsRegistro("VlOrcadoAno").Value)
            glfVlEmpenhadoBim = glfVlEmpenhadoBim + If(IsNull(rsRegistro("vlEmpenhadoBim").Value), 0, rsRegistro("vlEmpenhadoBim").Value)
            glfVlEmpenhadoAno = glfVlEmpenhadoAno + If(IsNull(rsRegistro("vlEmpenhadoAno").Value), 0, rsRegistro("vlEmpenhadoAno").Value)
            glfVlLiquidadoBim = glfVlLiquidadoBim + If(IsNull(rsRegistro("vlLiquidadoBim").Value), 0, rsRegistro("vlLiquidadoBim").Value)
            glfVlLiquidadoAno = glfVlLiquidadoAno + If(IsNull(rsRegistro("vlLiquidadoAno").Value), 0, rsRegistro("vlLiquidadoAno").Value)
            ' Paid amounts are accumulated and zeroed with the other totals but not written in
            ' this row.
            glfVlDespesasPagas = glfVlDespesasPagas + If(IsNull(rsRegistro("vlDespesasPagas").Value), 0, rsRegistro("vlDespesasPagas").Value)
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                glfVlNaoProcessado = glfVlNaoProcessado + If(IsNull(rsRegistro("vlNaoProcessado").Value), 0, rsRegistro("vlNaoProcessado").Value)
            End If
            'Imprime Coluna Descrição e Valores_____________________________________________________________

            subXLSImprimeCelula("RESERVA DE CONTINGÊNCIA", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, XL_NEGRITO, XL_PADRAO), "", 0, 0, "", 0, "", False, 0)

            ' The description occupies merged columns 1 to 3 of the current row.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

            'Imprimir Orçado Inicial
            subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                ' At year end, the execution percentage counts not-processed amounts as executed.
                ' For example, budget 200, liquidated 120 and not processed 30 give 75%, with a
                ' remaining balance of 50 in column 13.
                glfPercen = 0
                ' A zero budget leaves the percentage at 0 instead of dividing by zero.
                If glfVlOrcadoAno <> 0 Then
                    glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", 3, "", False, 0)

                glfVlCalculo = glfVlOrcadoAno - ((glfVlLiquidadoAno) + glfVlNaoProcessado)
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Else
                ' In other periods only liquidated amounts count. For example, budget 200 and
                ' liquidated 120 give 60%, with a balance of 80 in column 12.
                glfPercen = 0
                If glfVlOrcadoAno <> 0 Then
                    glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", 3, "", False, 0)

                glfVlCalculo = glfVlOrcadoAno - (glfVlLiquidadoAno)
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, XL_NEGRITO, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            End If

            ' The cursor moves down first, so the border call targets glfLinhaXLS - 1, the row
            ' just written.
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The border ends at column 13 or 12, matching the column layout chosen above.
            subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), 0, 0, 0, 1, -4138, 0, 0, 0)

            'Colocar as variaves de linhas de 0(zero)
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

            'Move_________________________________________________________________________________________________
            rsRegistro.MoveNext()
        Loop
        ' The recordset is closed only after the loop finishes normally.
        rsRegistro.Close()

    End Sub

End Class
