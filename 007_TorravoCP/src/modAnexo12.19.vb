' Builds the RPPS reserve row of this spreadsheet report. TrataReservaDoRPPS totals the program
' 997 expense movements into module-level accumulators and sets the row label.
' subTrataReservaRPPSExecutaImpressao then writes either the full row of values or only the label,
' and clears the accumulators afterwards. The calls must come in that order, because the printing
' routines read only these shared fields. The loading step also adds to the fields rather than
' assigning them, so it depends on the reset routine running first. With glfPercentual the row
' spans thirteen columns; without it, nine.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBCore
Imports VBLibrary.VBDatabase
Imports VisualBasic6_Support
Imports Torravo.CP.modFuncoesString
Imports Torravo.CP.modRotinas
Imports SULibrary.modSUSQL
Imports SULibrary.modSUString
Imports GARMETIX.Financeira.Dominio
Imports Torravo.CP.modConstantesGerais

Partial Public Module modAnexo12

    ''' <summary>
    ''' Balance still free to commit: the year's budget minus the year's committed value.
    ''' TrataReservaDoRPPS sets it, the full printing routine writes it to the last value column,
    ''' and subZerarVariaveisTrataReservaRPPS clears it.
    ''' </summary>
    Private locVlCalculo As Decimal


    '=================================================================================
    Private Function TrataReservaDoRPPS() As Boolean
        '=================================================================================
        Dim PM_TabSQL As DAORecordset,
                locSQL As String = ""

        ' Cleared first so that a failed query leaves the label empty instead of keeping the
        ' previous call's text.
        locReservaRPPS = ""
        'ÚÄÄÄÄÄÄÄÄÄÄÄÄÄ¿
        '³ Zerar Memória ³
        'ÀÄÄÄÄÄÄÄÄÄÄÄÄÄÙ
        subZerarVariaveisTrataReservaRPPS()

        ' "Ano" columns add every movement up to GLFDataFinal, and "Bim" columns add only
        ' movements between GLFDataInicial and GLFDataFinal, so each year figure includes its
        ' period figure. vlOrcadoAno equals vlOrcadoInicial plus vlCredAdic. For example, budget
        ' 1000, supplementary 200, reduction 50 and no special or extraordinary credit give
        ' vlCredAdic 150 and vlOrcadoAno 1150.
        locSQL &= " SELECT D.cdCategoriaNivel1 Nivel1 "
        locSQL &= "      , D.cdCategoriaNivel2 AS Nivel2 "
        locSQL &= "      , D.cdCategoriaNivel3 AS Nivel3 "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN (  vlCreditoSuplementarMenosEstorno "
        locSQL &= "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL &= "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL &= "                                                                        + vlCreditoExtraordinarioMenosEstorno) ELSE 0 END) AS vlCredAdic "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN (  vlOrcadoMenosEstorno "
        locSQL &= "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL &= "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL &= "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL &= "                                                                        + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        locSQL &= "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        locSQL &= "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
        locSQL &= "      , SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        locSQL &= "      , SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "
        locSQL &= "   FROM Despesa D "
        locSQL &= "      , QuerySaldoDespesa SD "
        locSQL &= "  WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora "
        ' When glfCdUg is anything other than "9999", only the units listed in inGrupo are
        ' counted; otherwise every unit is included.
        If glfCdUg <> "9999" Then locSQL &= " AND D.cdUnidadeGestora IN " & inGrupo

        locSQL &= "    AND D.cdDespesa = SD.cdDespesa "
        ' Only expenses of program 997 feed this row, grouped by the three category levels.
        locSQL &= "    AND (D.cdPrograma = 997) "
        locSQL &= " GROUP BY D.cdCategoriaNivel1 "
        locSQL &= "        , D.cdCategoriaNivel2 "
        locSQL &= "        , D.cdCategoriaNivel3 "
        ' Drops category groups whose tested sums are all zero. vlCredAdic is not tested on its
        ' own, so it counts only through vlOrcadoAno.
        locSQL &= " HAVING SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0 "
        locSQL &= "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN (  vlOrcadoMenosEstorno "
        locSQL &= "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL &= "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL &= "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL &= "                                                                        + vlCreditoExtraordinarioMenosEstorno "
        locSQL &= "                                                                       )"
        locSQL &= "                                                                  ELSE 0 "
        locSQL &= "                                                                  END) <> 0"
        locSQL &= "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL &= "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL &= "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0"
        locSQL &= "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0 "
        locSQL &= "     OR SUM(CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(GLFDataInicial) & " AND " & funSQLAjustaData(GLFDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL &= "     OR SUM(CASE WHEN dtMovimento <= " & funSQLAjustaData(GLFDataFinal) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0 "
        ' Adds a single all-zero row with levels 9, 9, 0 when no Despesa row at all has program
        ' 997. If such rows exist but HAVING removes every group, this row is not added and the
        ' result is empty.
        locSQL &= " UNION"
        locSQL &= " SELECT 9 AS Nivel1 "
        locSQL &= "      , 9 AS Nivel2 "
        locSQL &= "      , 0 AS Nivel3 "
        locSQL &= "      , 0 AS vlOrcadoInicial "
        locSQL &= "      , 0 AS vlCredAdic "
        locSQL &= "      , 0 AS vlOrcadoANo "
        locSQL &= "      , 0 AS vlEmpenhadoBim "
        locSQL &= "      , 0 AS vlEmpenhadoAno "
        locSQL &= "      , 0 AS vlDespesaPagaBim "
        locSQL &= "      , 0 AS vlDespesaPagaAno "
        locSQL &= "      , 0 AS vlLiquidadoBim "
        locSQL &= "      , 0 AS vlLiquidadoAno "
        locSQL &= "  WHERE NOT EXISTS (SELECT cdCategoriaNivel1 "
        locSQL &= "                      FROM Despesa "
        locSQL &= "                       WHERE cdPrograma = 997 "
        locSQL &= "                   ) "
        ' On failure the mouse pointer is restored and the function returns False, leaving the
        ' label empty and the accumulators at zero.
        If Not supCreateRecordset(locSql, 0, GLBDatabaseMvto, GLBDatabaseMvtoODBC, TipoRecordset.eForwardOnly, GLBPlataforma, PM_TabSQL) Then
            Screen6.MousePointer = vbDefault
            TrataReservaDoRPPS = False
        Else
            TrataReservaDoRPPS = True
        End If

        If TrataReservaDoRPPS Then
            ' The label is either the fixed "ReservaRPPS" or "Reserva do RPPS" followed by the
            ' index text from funCalculaIndice.
            If glfRetornaNivelNoSQL Then
                locReservaRPPS = "ReservaRPPS"
            Else
                locReservaRPPS = "Reserva do RPPS " & funCalculaIndice(False, 0)
            End If
            With PM_TabSQL
                ' Only the first returned row is read; any further category groups are not added
                ' into the accumulators. An empty result leaves every value at zero.
                If Not .EOF Then
                    locVlOrcadoIni += If(IsNull(![vlOrcadoInicial].Value), 0, ![vlOrcadoInicial].Value)
                    ' The opening budget is reduced by funRetornaValorCorrecao for that row's
                    ' category levels. The other columns are not adjusted.
                    locVlOrcadoIni -= funRetornaValorCorrecao(![Nivel1].Value, ![Nivel2].Value, ![Nivel3].Value, False)
                    locVlCredAdic += If(IsNull(![vlCredAdic].Value), 0, ![vlCredAdic].Value)
                    locVlOrcadoAno += If(IsNull(![VlOrcadoAno].Value), 0, ![VlOrcadoAno].Value)
                    locVlEmpenhadoBim += If(IsNull(![vlEmpenhadoBim].Value), 0, ![vlEmpenhadoBim].Value)
                    locVlEmpenhadoAno += If(IsNull(![vlEmpenhadoAno].Value), 0, ![vlEmpenhadoAno].Value)
                    locVlLiquidadoBim += If(IsNull(![vlLiquidadoBim].Value), 0, ![vlLiquidadoBim].Value)
                    locVlLiquidadoAno += If(IsNull(![vlLiquidadoAno].Value), 0, ![vlLiquidadoAno].Value)
                    locVlDespesaPagaBim += If(IsNull(![vlDespesaPagaBim].Value), 0, ![vlDespesaPagaBim].Value)
                    locVlDespesaPagaAno += If(IsNull(![vlDespesaPagaAno].Value), 0, ![vlDespesaPagaAno].Value)
                    If glfPercentual Then
                        locPercen = 0
                        ' Guards against dividing by zero. For example, committed 400 against a
                        ' year budget of 1000 gives 40. The full printing routine later overwrites
                        ' this value.
                        If locVlOrcadoAno <> 0 Then
                            locPercen = locVlEmpenhadoAno / locVlOrcadoAno * 100
                        End If
                    End If
                    ' For example, a year budget of 1000 with 400 committed gives 600.
                    locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno
                    .MoveNext()
                End If
            End With
        End If
        ' The recordset is closed on every path through the function.
        PM_TabSQL.Close()
    End Function

    '=================================================================================
    Private Sub subTrataReservaRPPSExecutaImpressao(ByVal locPossuiReserva As Boolean)
        '=================================================================================
        If locPossuiReserva Then
            ' The full row prints the label plus all monetary columns from the accumulators.
            subImprimeTrataReservaDoRPPS()
        Else
            '-------------------------------------------------------------------------------------------------------------------
            ' Faz quando não possui reserva do rpps porém o fluxo de impressão verifica se alguma despesa é referentes ao rpps
            subImprimeTrataReservaDoRPPSFluxoAlternativo()
        End If
        ' The reset after printing ensures the next reserve row starts from zero, even if that
        ' call's query fails.
        subZerarVariaveisTrataReservaRPPS()
    End Sub

    '=================================================================================
    Private Sub subZerarVariaveisTrataReservaRPPS()
        '=================================================================================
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
    End Sub

    '=================================================================================
    Private Sub subImprimeTrataReservaDoRPPSFluxoAlternativo()
        '=================================================================================

        'NÃO FUNCIONA NO LIBRE/OPEN
        ' Antes de imprimir verifica se é GeracaoXML e pula uma linha do XML
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            ' For XML generation with model 3, the output moves down one row before writing, so
            ' the label lands below the previous content.
            If glfModelo = enumAnexo12Modelo.eModelo3 Then subXLSPulaLinha(1, locLinhaXLS)
            ' In XML mode the label is written here and then again by the next statement, both
            ' times on the same current row.
            subXLSImprimeCelula(locReservaRPPS, locLinhaXLS, locColuna, "E", locFonteXLS, XL_ESTILO.eNormal)
        End If

        ' Only the label is written, in column locColuna, and columns 1 to 3 of the row are
        ' merged. locLinhaXLS is not advanced here, unlike in the full printing routine.
        subXLSImprimeCelula(locReservaRPPS, locLinhaXLS, locColuna, "E", locFonteXLS, XL_ESTILO.eNormal)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
    End Sub

    '=================================================================================
    Private Sub subImprimeTrataReservaDoRPPS()
        '=================================================================================
        'NÃO FUNCIONA NO LIBRE/OPEN
        subXLSImprimeCelula(locReservaRPPS, locLinhaXLS, locColuna, "E", locFonteXLS, XL_ESTILO.eNormal)
        ' Columns 1 to 3 are merged for the label; the values begin in column 4.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        ' Each monetary value is divided by locValor before printing, so 1500000 with locValor
        ' 1000 appears as 1500. locValor must not be zero.
        subXLSImprimeCelula(locVlOrcadoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)

        If glfPercentual Then
            subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlEmpenhadoAno / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlLiquidadoAno / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)

            ' The percentage printed here is liquidated-to-date over the year's budget, replacing
            ' the committed-based value left by TrataReservaDoRPPS. For example, 250 liquidated
            ' against 1000 prints 25.00, in two-decimal format rather than locMascaraXLS.
            locPercen = 0
            If Not locVlOrcadoAno = 0 Then
                locPercen = (locVlLiquidadoAno / locVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , XL_FORMATO.eDecimal2)
            subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)

            ' Vertical inner borders separate columns 3 to 13. The next call then draws the outer
            ' outline over columns 1 to 13.
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, XL_BORDAEXTERNA.eNenhuma, 0, 0, XL_BORDAINTERNA.eVertical, 2)


            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.eContorno, 2, 0, XL_BORDAINTERNA.eNenhuma, 0)
            ' Advancing one row after the outline leaves locLinhaXLS on a fresh row for the next
            ' part of the report.
            subXLSPulaLinha(1, locLinhaXLS)

        Else
            ' Without the percentage block, only the year budget, the period's committed,
            ' liquidated and paid values, and the remaining balance are printed, in columns 5 to
            ' 9.
            subXLSImprimeCelula(locVlOrcadoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlEmpenhadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlLiquidadoBim / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.eNormal, , , , , locMascaraXLS)

            ' The same border pattern as the percentage layout, limited to column 9, followed by
            ' the advance to the next row.
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, XL_BORDAEXTERNA.eNenhuma, 0, 0, XL_BORDAINTERNA.eVertical, 2)

            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.eContorno, 2, 0, XL_BORDAINTERNA.eNenhuma, 0)
            subXLSPulaLinha(1, locLinhaXLS)
        End If

    End Sub

End Module
