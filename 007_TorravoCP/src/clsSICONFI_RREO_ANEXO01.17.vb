' Builds the "RESERVA DE CONTINGÊNCIA" row of a budget-execution spreadsheet. It zeroes the shared
' glf totals and runs one UNION query over two sources. One source is expense movements for
' subfunction 999; the other is the balance table, limited to categories 7.7.99 and 9.9.99. Each
' returned group is added into the totals, and funRetornaValorCorrecao moves a correction from the
' initial budget to the added credits. The totals are then written into the current row at
' glfLinhaXLS, the row advances and gets borders, and the totals are zeroed again. It reads the
' period, year, unit and scale from shared globals set by the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Callers must set glfDtMesInicial, glfDtMesFinal, glbDtMovimento, glfCdUG, glfValor and
    ''' glfLinhaXLS first. glfVlDespesasPagas is not zeroed here before the loop, so the sum starts
    ''' from its value on entry.
    ''' </summary>
    Private Sub TrataReservaContingencia()
        Dim vldbMVTO As VBLibrary.DAORecordset
        ' Holds the correction returned for each group. It is subtracted from the initial budget
        ' and added to the credits.
        Dim vlvlRetorno As Decimal = 0

        ' These are shared accumulators, so they are cleared before summing. Leftovers from an
        ' earlier row would otherwise be added in.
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

        '------------------------------------------
        ' Registros de Reserva de Contingência
        '------------------------------------------
        glbSQL = "SELECT D.cdCategoriaNivel1 Nivel1, D.cdCategoriaNivel2 AS Nivel2, D.cdCategoriaNivel3 AS Nivel3,"
        ' Year-to-date columns add months 1 through glfDtMesFinal. Bimester columns add only
        ' glfDtMesInicial through glfDtMesFinal. With months 11 and 12, EmpenhadoBim covers
        ' November–December and EmpenhadoAno covers January–December.
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoInicial,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlCredAdic,"
        glbSQL = glbSQL & " SUM(CASE"
        ' The updated budget equals the initial column plus the additional-credit column. So
        ' vlOrcadoAno minus vlOrcadoInicial gives vlCredAdic for this branch.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno "
        glbSQL = glbSQL & "                                          - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno "
        glbSQL = glbSQL & "                                          + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoBim,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoBim,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoAno"
        ' vlNaoProcessado is selected only for year 2007 or later with final month 12. The loop
        ' reads that field under the same test, because in any other case the column is absent
        ' from the result.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & ", SUM(CASE"
            glbSQL = glbSQL & "       WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoBruto - (vlAnulado + vlLiquidadoMenosEstorno))"
            glbSQL = glbSQL & "       ELSE 0"
            glbSQL = glbSQL & "     END) AS vlNaoProcessado "
        End If
        ' When the retention is zero and the month is in the period, the paid amount is taken. In
        ' every other case, including months outside the period, the retention amount is added.
        glbSQL = glbSQL & " ,SUM(CASE WHEN SD.vlRetencaoMenosEstorno = 0 AND Month(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal)
        glbSQL = glbSQL & "           THEN SD.vlPagoMenosEstorno ELSE SD.vlRetencaoMenosEstorno END) AS vlDespesasPagas "
        glbSQL = glbSQL & " FROM   Despesa D,"
        glbSQL = glbSQL & "        DATAVIEW_SALDO_DESPESA SD"
        glbSQL = glbSQL & " WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora"
        ' A unit code of 9999 leaves the unit unfiltered, so every unit's movements are summed.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If
        glbSQL = glbSQL & "  AND D.cdDespesa = SD.cdDespesa"
        ' Only subfunction 999 enters this branch. This is what limits the movement rows to the
        ' contingency reserve.
        glbSQL = glbSQL & "  AND SD.cdSubFuncao IN (999)"
        glbSQL = glbSQL & " GROUP BY D.cdCategoriaNivel1, D.cdCategoriaNivel2, D.cdCategoriaNivel3"
        ' Groups whose six budget and execution sums are all zero are dropped. Paid and
        ' non-processed amounts are not tested, so a group with only payments is also dropped.
        glbSQL = glbSQL & " HAVING SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno "
        glbSQL = glbSQL & "                                                 - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno "
        glbSQL = glbSQL & "                                                 + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        ' UNION without ALL removes identical rows. If both branches return exactly the same
        ' values for a category, they are counted once.
        glbSQL = glbSQL & " UNION   "
        glbSQL = glbSQL & " SELECT QueryCatEconomica.cdCategoriaNivel1 AS Nivel1, QueryCatEconomica.cdCategoriaNivel2 AS Nivel2, QueryCatEconomica.cdCategoriaNivel3 as Nivel3, "
        ' In the balance branch, the initial budget comes only from month-1 rows of the report
        ' year.
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial, "
        ' Credits equal the updated value at the final month minus the sum of vlInicial over all
        ' months of the year. For example, updated 1200 at month 12 and a single vlInicial of 1000
        ' in month 1 give 200.
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ", vlInicial,0)) AS vlCredAdic, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlOrcadoAno, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) As vlLiquidadoBim, "
        glbSQL = glbSQL & "SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlLiquidadoAno "
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & ", SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        glbSQL = glbSQL & ", sum(vlpago) AS vlDespesasPagas "
        ' QueryEntidadeLRF is joined only when a unit filter applies. That is why the WHERE prefix
        ' differs between the two branches.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
            glbSQL = glbSQL & " WHERE RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
            glbSQL = glbSQL & " AND "
        Else
            glbSQL = glbSQL & "FROM QueryCatEconomica, RelLRFBalancoOrcamentario WHERE "
        End If
        ' The economic category code is split by position into levels. Levels 1 and 2 take one
        ' character each, and the later levels take two. For example, "7799000000" gives 7, 7, 99,
        ' 0, 0, 0.
        glbSQL = glbSQL & " QueryCatEconomica.cdCategoriaNivel1 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel2 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel3 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel4 = CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 5, 2))"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel5 = CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 7, 2))"
        glbSQL = glbSQL & " AND QueryCatEconomica.cdCategoriaNivel6 = CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 9, 2))"
        '18/06/2007 - Liberacao da Versao 514
        glbSQL = glbSQL & " AND ((QueryCatEconomica.cdCategoriaNivel1 = 7 AND QueryCatEconomica.cdCategoriaNivel2 = 7 AND QueryCatEconomica.cdCategoriaNivel3 = 99) "
        glbSQL = glbSQL & " OR (QueryCatEconomica.cdCategoriaNivel1 = 9 AND QueryCatEconomica.cdCategoriaNivel2 = 9 AND QueryCatEconomica.cdCategoriaNivel3 = 99)) "
        ' Zero category codes are excluded from the balance rows.
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & CStr(Val(glfCdUG))
        End If
        'Adequação a Portaria 407, somar todas as entidades
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        glbSQL = glbSQL & " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, QueryCatEconomica.cdCategoriaNivel3 "
        ' This applies the same all-zero filter as the movement branch, here on the balance
        ' columns.
        glbSQL = glbSQL & " HAVING SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlEmpenhado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlEmpenhado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes BETWEEN " & CStr(Val(glfDtMesInicial)) & " AND " & CStr(Val(glfDtMesFinal)) & ",vlRealizado,0),0)) <> 0 OR "
        glbSQL = glbSQL & " SUM(IIF(dtAno = " & CStr(Year(glbDtMovimento)) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) <> 0 "
        ' The order only changes the sequence of the loop. The totals are plain sums, so the
        ' result is the same in any order.
        glbSQL = glbSQL & " ORDER BY Nivel1 DESC, Nivel2"
        ' If the recordset cannot be opened, every total stays zero and a row of zeros is printed.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rsAberto, glbPlataforma, vldbMVTO) Then
            Do While Not vldbMVTO.EOF
                ' Null sums count as zero. IIf evaluates both arguments, but only the chosen one
                ' is added.
                glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(vldbMVTO![vlOrcadoInicial].Value), 0, vldbMVTO![vlOrcadoInicial].Value)
                glfVlCredAdic = glfVlCredAdic + IIf(IsNull(vldbMVTO![vlCredAdic].Value), 0, vldbMVTO![vlCredAdic].Value)

                'Issue 134288
                vlvlRetorno = funRetornaValorCorrecao(vldbMVTO![Nivel1].Value, vldbMVTO![Nivel2].Value, vldbMVTO![Nivel3].Value, False)

                ' The correction moves value from the initial budget to the credits. The updated
                ' budget is unchanged. For example, initial 1000 and a correction of 50 become 950
                ' initial and +50 credits.
                glfVlOrcadoIni = glfVlOrcadoIni - vlvlRetorno
                glfVlCredAdic = glfVlCredAdic + vlvlRetorno


                glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(vldbMVTO![VlOrcadoAno].Value), 0, vldbMVTO![VlOrcadoAno].Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(vldbMVTO![vlEmpenhadoBim].Value), 0, vldbMVTO![vlEmpenhadoBim].Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(vldbMVTO![vlEmpenhadoAno].Value), 0, vldbMVTO![vlEmpenhadoAno].Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(vldbMVTO![vlLiquidadoBim].Value), 0, vldbMVTO![vlLiquidadoBim].Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(vldbMVTO![vlLiquidadoAno].Value), 0, vldbMVTO![vlLiquidadoAno].Value)
                glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(vldbMVTO![vlDespesasPagas].Value), 0, vldbMVTO![vlDespesasPagas].Value)
                ' vlNaoProcessado is read only when the query selected it. Reading it otherwise
                ' would reference a missing field.
                If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(vldbMVTO![vlNaoProcessado].Value), 0, vldbMVTO![vlNaoProcessado].Value)
                End If
                vldbMVTO.MoveNext()
            Loop
            vldbMVTO.Close()
        End If


        ' When glfColuna is 1, the label uses the left header style. Columns 1–3 are then merged
        ' to hold it.
        subXLSImprimeCelula("RESERVA DE CONTINGÊNCIA", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, XL_CABEC_ESQ, XL_NORMAL), "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        ' Every amount is divided by glfValor to scale it. With glfValor 1000, a total of 2500000
        ' prints as 2500.
        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        ' The balance of the updated budget not yet committed. For example, 1000 − 600 = 400.
        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        ' The balance of the updated budget not yet liquidated. For example, 1000 − 450 = 550.
        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        subXLSImprimeCelula(glfVlDespesasPagas / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)

        ' Column 13 is written whenever the final month is 12. For years before 2007 it shows the
        ' zeroed total, because no value was summed.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, XL_CABEC_ESQ, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        End If

        ' The row is advanced before the borders are drawn. The borders therefore target
        ' glfLinhaXLS − 1, the row just written.
        subXLSPulaLinha(1, glfLinhaXLS)
        ' The border width follows the column count: columns 3–13 when column 13 was printed,
        ' otherwise 3–12.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), 0, 0, 0, 1, -4138, 0, 0, 0)

        ' The totals are cleared after printing, so the next row that shares these globals starts
        ' from zero.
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

    End Sub
End Class
