' Builds the RPPS contingency-reserve line of the budget-execution sheet in module modAnexo12. It
' sends one UNION query: one part reads posted expense movements, the other reads monthly
' expense-nature snapshots. It then writes one spreadsheet row per returned category group through
' the subXLS helpers. Totals live in module-level locVl* variables shared with the rest of the
' partial module. Output goes to the row held in locLinhaXLS, which is advanced after each printed
' row, so the caller must have positioned it first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12

    ''' <summary>
    ''' Works out two things before printing: the row label from glfRetornaNivelNoSQL, and whether
    ''' any data came back. It sets glfReservaContingenciaRPPS to True only when the label path runs
    ''' and rows exist; otherwise it leaves that flag as it was.
    ''' </summary>
    Private Sub TrataReservaContigenciaRPPS()

        Dim locSQL As String = ""
        Dim locRs As DAORecordset
        Dim locTipo As String = ""

        ' The accumulators are module-level and shared with other routines in modAnexo12, so they
        ' are cleared here before any row is summed. Without this, values left by an earlier
        ' section would leak into this row.
        locVlOrcadoIni = 0
        locVlCredAdic = 0
        locVlOrcadoAno = 0
        locVlEmpenhadoBim = 0
        locVlEmpenhadoAno = 0
        locVlLiquidadoBim = 0
        locVlLiquidadoAno = 0
        locVlCalculo = 0
        locPercen = 0
        locVlDespesaPagaAno = 0
        locVlDespesaPagaBim = 0

        ' First UNION branch. It joins Despesa to QuerySaldoDespesa on unit and expense code and
        ' groups by the three category levels. Each group yields up to nine aggregates.
        locSQL = locSQL & " SELECT D.cdCategoriaNivel1 Nivel1 "
        locSQL = locSQL & "      , D.cdCategoriaNivel2 AS Nivel2 "
        locSQL = locSQL & "      , D.cdCategoriaNivel3 AS Nivel3 "
        ' Date rule for this branch: cumulative columns sum every movement up to glfDataFinal.
        ' Period columns sum only between glfDataInicial and glfDataFinal. Both bounds are inlined
        ' as literals through funSQLAjustaData.
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN (  vlCreditoSuplementarMenosEstorno "
        locSQL = locSQL & "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoExtraordinarioMenosEstorno) ELSE 0 END) AS vlCredAdic "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN (  vlOrcadoMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL = locSQL & "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        ' Period columns use an inclusive BETWEEN. A movement dated exactly on glfDataInicial or
        ' glfDataFinal therefore counts in both the period total and the year-to-date total.
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        locSQL = locSQL & "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "
        locSQL = locSQL & "   FROM Despesa D "
        locSQL = locSQL & "      , QuerySaldoDespesa SD "
        locSQL = locSQL & "  WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora "
        ' When glfCdUG is "9999" no unit filter is added and all units are read. Otherwise the IN
        ' list in inGrupo must already be a parenthesised SQL list, because it is concatenated as
        ' is.
        If glfCdUG <> "9999" Then
            locSQL = locSQL & " AND D.cdUnidadeGestora IN " & inGrupo
        End If
        locSQL = locSQL & "    AND D.cdDespesa = SD.cdDespesa "
        ' Only categories 7.7.99 and 9.9.99 are kept, and only under function 99 and program 999.
        ' Every other expense is excluded from this line.
        locSQL = locSQL & "    AND ( (     D.cdCategoriaNivel1 = 7 "
        locSQL = locSQL & "            AND D.cdCategoriaNivel2 = 7 "
        locSQL = locSQL & "            AND D.cdCategoriaNivel3 = 99 "
        locSQL = locSQL & "          ) "
        locSQL = locSQL & "          OR "
        locSQL = locSQL & "          (     D.cdCategoriaNivel1 = 9 "
        locSQL = locSQL & "            AND D.cdCategoriaNivel2 = 9 "
        locSQL = locSQL & "            AND D.cdCategoriaNivel3 = 99 "
        locSQL = locSQL & "          ) "
        locSQL = locSQL & "        ) "
        locSQL = locSQL & "  AND D.cdFuncao=99"
        locSQL = locSQL & "  AND D.cdprograma=999"
        locSQL = locSQL & " GROUP BY D.cdCategoriaNivel1 "
        locSQL = locSQL & "        , D.cdCategoriaNivel2 "
        locSQL = locSQL & "        , D.cdCategoriaNivel3 "
        ' HAVING drops a group only when every listed aggregate is zero. A group with just a
        ' year-to-date payment, for example, still produces a row.
        locSQL = locSQL & " HAVING SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0 "
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN (  vlOrcadoMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL = locSQL & "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL = locSQL & "                                                                        + vlCreditoExtraordinarioMenosEstorno "
        locSQL = locSQL & "                                                                       )"
        locSQL = locSQL & "                                                                  ELSE 0 "
        locSQL = locSQL & "                                                                  END) <> 0"
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0 "
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL = locSQL & "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0 "
        ' Plain UNION (not UNION ALL), so a row from this branch that is identical in every column
        ' to one from the first branch appears only once.
        locSQL = locSQL & " UNION   "
        ' Second branch. It reads DATAVIEW_NATUREZA_DESPESA, derives the three levels from
        ' cdnaturezadespesa with dbo.funretornanivel, and aggregates by month and year instead of
        ' by movement date.
        locSQL = locSQL & " SELECT dbo.funretornanivel(cdnaturezadespesa,1) AS Nivel1 "
        locSQL = locSQL & "      , dbo.funretornanivel(cdnaturezadespesa,2) AS Nivel2 "
        locSQL = locSQL & "      , dbo.funretornanivel(cdnaturezadespesa,3) AS Nivel3 "
        ' The year always comes from glbDtMovimento, while month bounds come from glfDataInicial
        ' and glfDataFinal. Initial budget is taken only from month 1 of that year.
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial "
        ' Updated budget is the vlAtualizado snapshot of the final month alone. Example: a final
        ' date in April reads only dtMes = 4. Additional credits are that snapshot minus vlInicial
        ' summed over every month of the year.
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) "
        locSQL = locSQL & "        - SUM(IIF(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) AS vlCredAdic "
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) AS vlOrcadoAno "
        ' Month ranges are inclusive. Example: glfDataInicial in March and glfDataFinal in April
        ' give dtMes BETWEEN 3 AND 4 for the period and dtMes <= 4 for the year.
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(Month(CDate(glfDataInicial))) & " AND " & VB.Val(Month(CDate(glfDataFinal))) & ",vlEmpenhado,0),0)) As vlEmpenhadoBim "
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlEmpenhado,0),0)) AS vlEmpenhadoAno "
        ' This source carries no payment data, so both paid columns are fixed at zero. Their
        ' column positions still have to line up with the first branch for the UNION to work.
        locSQL = locSQL & "      , 0 As vlDespesaPagaBim "
        locSQL = locSQL & "      , 0 AS vlDespesaPagaAno "
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(Month(CDate(glfDataInicial))) & " AND " & VB.Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) As vlLiquidadoBim "
        locSQL = locSQL & "      , SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) AS vlLiquidadoAno "
        locSQL = locSQL & " FROM DATAVIEW_NATUREZA_DESPESA ND "

        ' For a specific unit, an inner join limits RelLRFBalancoOrcamentario to entities whose
        ' unit is in inGrupo. For "9999", a left join without the entity subquery is used.
        If glfCdUG <> "9999" Then
            locSQL = locSQL & " INNER JOIN (RelLRFBalancoOrcamentario "
            locSQL = locSQL & "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
            locSQL = locSQL & "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " & inGrupo & " ) TabelaEntidadeLRF "
            locSQL = locSQL & " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
            locSQL = locSQL & "           ) "
        Else
            locSQL = locSQL & " LEFT JOIN RelLRFBalancoOrcamentario "
        End If


        ' Matches natureza characters 1, 3 and 5-6 against characters 1, 2 and 3-4 of
        ' cdCategoriaEconomica, compared as numbers. Example: "7.7.99…" gives 7, 7 and 99, which
        ' matches a category starting "7799".
        locSQL = locSQL & " ON  val(mid(cdnaturezadespesa,1,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) "
        locSQL = locSQL & " AND val(mid(cdnaturezadespesa,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,2,1)) "
        locSQL = locSQL & " AND val(mid(cdnaturezadespesa,5,2))  = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,3,2)) "
        locSQL = locSQL & " WHERE ((     dbo.funretornanivel(cdnaturezadespesa,1) = 7 "
        locSQL = locSQL & "             AND dbo.funretornanivel(cdnaturezadespesa,2) = 7 "
        locSQL = locSQL & "             AND dbo.funretornanivel(cdnaturezadespesa,3) = 99"
        locSQL = locSQL & "           ) "
        locSQL = locSQL & "           OR "
        locSQL = locSQL & "           (     dbo.funretornanivel(cdnaturezadespesa,1) = 9 "
        locSQL = locSQL & "             AND dbo.funretornanivel(cdnaturezadespesa,2) = 9 "
        locSQL = locSQL & "             AND dbo.funretornanivel(cdnaturezadespesa,3) = 99"
        locSQL = locSQL & "           )"
        locSQL = locSQL & "          ) "
        ' Extra filters on the joined table: category must start with 7 or 9, must be above zero,
        ' and the entity code must be below 100.
        locSQL = locSQL & "      AND val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica,1,1)) IN (7,9)"
        locSQL = locSQL & "      AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "
        locSQL = locSQL & "      AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        locSQL = locSQL & " GROUP BY dbo.funretornanivel(cdnaturezadespesa,1), dbo.funretornanivel(cdnaturezadespesa,2), dbo.funretornanivel(cdnaturezadespesa,3) "
        locSQL = locSQL & " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        locSQL = locSQL & "        SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & Month(CDate(glfDataFinal)) & ", vlAtualizado,0),0)) <> 0 OR "
        locSQL = locSQL & "        SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(Month(CDate(glfDataInicial))) & " AND " & VB.Val(Month(CDate(glfDataFinal))) & ",vlEmpenhado,0),0)) <> 0 OR "
        locSQL = locSQL & "        SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlEmpenhado,0),0)) <> 0 OR "
        locSQL = locSQL & "        SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(Month(CDate(glfDataInicial))) & " AND " & VB.Val(Month(CDate(glfDataFinal))) & ",vlRealizado,0),0)) <> 0 OR "
        locSQL = locSQL & "        SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Month(CDate(glfDataFinal)) & ", vlRealizado,0),0)) <> 0 "
        ' Nivel1 DESC makes 9.9.99 groups print before 7.7.99 groups. Nivel2 orders the rows
        ' within each.
        locSQL = locSQL & " ORDER BY Nivel1 DESC, Nivel2 "

        ' If the recordset cannot be opened, the mouse pointer is reset and the routine returns
        ' without printing or closing anything. The shared accumulators stay at zero.
        If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, locRs) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' With glfRetornaNivelNoSQL the label is a fixed key and the contingency flag is not
        ' touched. Otherwise the label and flag are set only when at least one row exists, so with
        ' no rows locTipo stays empty.
        If glfRetornaNivelNoSQL Then
            locTipo = "ReservaContingencia"
        Else
            If Not locRs.EOF Then
                glfReservaContingenciaRPPS = True
                locTipo = "Reserva de Contingência " & funCalculaIndice(False, 0)
            End If
        End If

        ' When generating XML with no rows, a single label-only cell is still written at locColuna
        ' so the line exists in the output. Model 3 makes sure that label is filled in. In every
        ' other case with no rows, the loop below does not run and nothing is printed.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML AndAlso locRs.EOF Then
            If glfModelo = 3 Then
                If locTipo = "" Then locTipo = "Reserva de Contingência " & funCalculaIndice(False, 0)
            End If
            subXLSImprimeCelula(locTipo, locLinhaXLS, locColuna, "E", locFonteXLS, 1, "", 0, 0, "", 0, "", False, 0)
        Else
            ' Each recordset row becomes its own spreadsheet row. The "+" sums start from zero
            ' every time because the accumulators are cleared at the end of each pass, and null
            ' fields count as zero.
            Do While Not locRs.EOF
                locVlOrcadoIni = locVlOrcadoIni + If(IsNull(locRs("vlOrcadoInicial").Value), 0, locRs("vlOrcadoInicial").Value)
                ' The initial budget is reduced by the correction that funRetornaValorCorrecao
                ' returns for this row's three levels before it is printed.
                locVlOrcadoIni = locVlOrcadoIni - funRetornaValorCorrecao(locRs("Nivel1").Value, locRs("Nivel2").Value, locRs("Nivel3").Value, False)

                locVlCredAdic = locVlCredAdic + If(IsNull(locRs("vlCredAdic").Value), 0, locRs("vlCredAdic").Value)
                locVlOrcadoAno = locVlOrcadoAno + If(IsNull(locRs("VlOrcadoAno").Value), 0, locRs("VlOrcadoAno").Value)
                locVlEmpenhadoBim = locVlEmpenhadoBim + If(IsNull(locRs("vlEmpenhadoBim").Value), 0, locRs("vlEmpenhadoBim").Value)
                locVlEmpenhadoAno = locVlEmpenhadoAno + If(IsNull(locRs("vlEmpenhadoAno").Value), 0, locRs("vlEmpenhadoAno").Value)
                locVlLiquidadoBim = locVlLiquidadoBim + If(IsNull(locRs("vlLiquidadoBim").Value), 0, locRs("vlLiquidadoBim").Value)
                locVlLiquidadoAno = locVlLiquidadoAno + If(IsNull(locRs("vlLiquidadoAno").Value), 0, locRs("vlLiquidadoAno").Value)
                locVlDespesaPagaBim = locVlDespesaPagaBim + If(IsNull(locRs("vlDespesaPagaBim").Value), 0, locRs("vlDespesaPagaBim").Value)
                locVlDespesaPagaAno = locVlDespesaPagaAno + If(IsNull(locRs("vlDespesaPagaAno").Value), 0, locRs("vlDespesaPagaAno").Value)

                ' Imprime a Linha
                subXLSImprimeCelula(locTipo, locLinhaXLS, locColuna, "E", locFonteXLS, 1, "", 0, 0, "", 0, "", False, 0)

                ' The label sits in column 1 and is merged across columns 1 to 3 of the current
                ' row.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

                ' Monetary cells are divided by locValor, which sets the display scale. The
                ' initial budget always lands in column 4, whichever layout is used.
                subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                ' Percentual layout fills columns 5 to 13, including year-to-date committed,
                ' liquidated and paid amounts. The other layout fills columns 5 to 9 with period
                ' figures only.
                If glfPercentual Then
                    subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    '10. % de Despesa Empenhada em Relação a Autorizada
                    locPercen = 0
                    ' The percentage is not scaled by locValor because it is a ratio, and it stays
                    ' 0 when the updated budget is zero. Example: 250 committed against 1000
                    ' authorised gives 25.
                    If locVlOrcadoAno <> 0 Then locPercen = (locVlEmpenhadoAno / locVlOrcadoAno) * 100
                    subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, 1, "", 0, 0, "", 3, "", False, 0)

                    subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
                    ' The balance column is updated budget minus year-to-date committed amount.
                    ' Example: 1000 − 250 = 750 before scaling.
                    locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    ' Two border passes: the first covers columns 3 to 13, the second the whole
                    ' row from column 1. Then the row pointer moves down one line so the next
                    ' record prints below.
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, 0, 0, 0, 1, 2, 0, 0, 0)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, 3, 2, 0, 0, 0, 0, 0, 0)
                    subXLSPulaLinha(1, locLinhaXLS)

                Else
                    ' The compact layout still computes its final balance from the year-to-date
                    ' committed amount, even though it prints only period committed, liquidated
                    ' and paid figures.
                    subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)


                    locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                    ' The same two border passes as the percentual layout, but ending at column 9.
                    ' Then the row pointer advances by one.
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, 2, 0, 0, 0)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 3, 2, 0, 0, 0, 0, 0, 0)
                    subXLSPulaLinha(1, locLinhaXLS)

                End If

                ' Clears the shared totals so the next recordset row starts from zero. It also
                ' leaves them at zero for other routines once the loop ends.
                locVlOrcadoIni = 0
                locVlCredAdic = 0
                locVlOrcadoAno = 0
                locVlEmpenhadoBim = 0
                locVlEmpenhadoAno = 0
                locVlLiquidadoBim = 0
                locVlLiquidadoAno = 0
                locVlCalculo = 0
                locPercen = 0
                locVlDespesaPagaAno = 0
                locVlDespesaPagaBim = 0

                locRs.MoveNext()
            Loop
        End If

        ' Reached only when the query opened. The early-exit path above returns before this point.
        locRs.Close()

    End Sub

End Module
