' Writes revenue total rows and expense detail rows into the current worksheet through the subXLS
' helpers, using module-level accumulators and the current row counter locLinhaXLS. Both routines
' first scale money by locValor and then lay out cells according to glfPercentual. In percentage
' layout, the odd columns hold each value's share of a total. Otherwise, the value cells are
' merged in pairs. ImprimeLinhaTituloXLS nets each accumulator against its R counterpart, prints
' the row, and then zeroes every accumulator, so callers must refill them before each call.
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo12

    ''' <summary>
    ''' Prints the forecast, collected and difference figures for the revenue total, then a second
    ''' row with the same merge and border layout but no values written here, and leaves locLinhaXLS
    ''' two rows further down.
    ''' </summary>
    Private Sub TotalReceita()
        subXLSImprimeCelula(locvlPrevisto / locValor, locLinhaXLS, 2, "D", locFonteXLS, XL_ESTILO.NormalS, , 0, 0, "D", CInt(locMascara))
        subXLSImprimeCelula(locvlArrecadado / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.NormalS, , 0, 0, "D", CInt(locMascara))
        ' The difference is kept in locvlDiferenca because it feeds both column 6 and the column 7
        ' percentage.
        locvlDiferenca = locvlPrevisto - locvlArrecadado
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.NormalS, , 0, 0, "D", CInt(locMascara))

        If glfPercentual Then
            ' Each percentage is written only when its divisor and its own value are nonzero,
            ' otherwise 0, so there is no division by zero; for example, with a forecast of 250
            ' and a total forecast of 1000, column 3 gets "25.00".
            If Val(locvlTotPrevisao) <> 0 And locvlPrevisto <> 0 Then
                subXLSImprimeCelula(VB6Methods.Format6(locvlPrevisto / locvlTotPrevisao * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D", 0)
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 3, "D", 0, , , 0, 0, "", CInt(locMascara), , False)
            End If
            If Val(locvlTotExecucao) <> 0 And (locvlArrecadado <> 0) Then
                subXLSImprimeCelula(VB6Methods.Format6(locvlArrecadado / locvlTotExecucao * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D", 0)
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", 0, , , 0, 0, "", CInt(locMascara), , False)
            End If
            ' Column 7 expresses the difference relative to this row's own forecast, not to a
            ' grand total.
            If Val(locvlPrevisto) <> 0 And (locvlDiferenca <> 0) Then
                subXLSImprimeCelula(VB6Methods.Format6(locvlDiferenca / locvlPrevisto * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D", 0)
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", 0, , , 0, 0, "", CInt(locMascara), , False)
            End If
        Else
            ' Without percentages, columns 3, 5 and 7 stay empty, so each value cell is merged
            ' with its neighbour to span the pair.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.borLinhaGrossa, 2, , XL_BORDAINTERNA.borLinhaFina, 2, , 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' The blank row after the total repeats the merges so its borders line up with the row
        ' above.
        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.borLinhaGrossa, 2, , XL_BORDAINTERNA.borLinhaFina, 2, , 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)
    End Sub
    ''' <summary>
    ''' Prints one expense row, but advances the sheet only when the row is forced or has a nonzero
    ''' net value, and always clears all accumulators afterwards.
    ''' </summary>
    Private Sub ImprimeLinhaTituloXLS()

        ' And binds tighter than Or, so the row is forced when glfModelo is 3, or when generating
        ' XML for the state MS.
        If glfModelo = 3 Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS" Then
            locImprimeLinha = -1
        Else
            locImprimeLinha = 0
        End If

        ' Each printed value is the accumulator minus its R counterpart, scaled by locValor; with
        ' locValor 1000, a net 250000 appears as 250. Any nonzero net value in columns 4 to 9
        ' marks the row for keeping.
        If glfPercentual Then
            locVlCalculo = locVlOrcadoIni - locVlOrcadoIniR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlOrcadoAno - locVlOrcadoAnoR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 5, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlEmpenhadoBim - locVlEmpenhadoBimR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 6, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlEmpenhadoAno - locVlEmpenhadoAnoR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlLiquidadoBim - locVlLiquidadoBimR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 8, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlLiquidadoAno - locVlLiquidadoAnoR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            ' Column 10 is net committed for the year over net budget for the year, as a
            ' percentage, written unscaled with mask 3. For example, committed 600 less 100 over
            ' budget 1100 less 100 gives 50; a zero net budget leaves 0.
            locPercen = 0
            If locVlOrcadoAno - locVlOrcadoAnoR <> 0 Then
                locPercen = ((locVlEmpenhadoAno - locVlEmpenhadoAnoR) / (locVlOrcadoAno - locVlOrcadoAnoR)) * 100
            End If
            subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , 3)

            ' The paid amounts in columns 11 and 12 are not netted against the R values and do not
            ' affect whether the row is kept.
            subXLSImprimeCelula(locVlDespesaPagaBim / locValor, locLinhaXLS, 11, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            subXLSImprimeCelula(locVlDespesaPagaAno / locValor, locLinhaXLS, 12, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)

            ' Column 13 is the uncommitted balance, budget minus committed for the year, net of
            ' the same balance on the R side; it also does not decide whether the row is kept.
            locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno - (locVlOrcadoAnoR - locVlEmpenhadoAnoR)
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 13, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)

            ' When nothing forced or marked the row, no borders are drawn and locLinhaXLS is not
            ' advanced, so the next row printed overwrites these cells.
            If locImprimeLinha <> 0 Then
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, , , , XL_BORDAINTERNA.borLinhaFina, 2, , 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, XL_BORDAEXTERNA.borLinhaGrossa, 2, , , , , 0, 0)
                subXLSPulaLinha(1, locLinhaXLS)
            End If
        Else
            ' The layout without percentages uses nine columns: net bimester committed, settled
            ' and paid replace the yearly and percentage columns.
            locVlCalculo = locVlOrcadoIni - locVlOrcadoIniR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlOrcadoAno - locVlOrcadoAnoR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 5, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlEmpenhadoBim - locVlEmpenhadoBimR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 6, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlLiquidadoBim - locVlLiquidadoBimR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlDespesaPagaBim - locVlDespesaPagaBimR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 8, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)
            If locVlCalculo <> 0 Then locImprimeLinha = -1

            locVlCalculo = locVlOrcadoAno - locVlEmpenhadoAno - (locVlOrcadoAnoR - locVlLiquidadoAnoR)
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 9, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , 0, 0, , locMascaraXLS)

            ' Same keep-or-overwrite rule as the percentage layout, with borders ending at column
            ' 9.
            If locImprimeLinha <> 0 Then
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , XL_BORDAINTERNA.borLinhaFina, 2, , 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.borLinhaGrossa, 2, , , , , 0, 0)
                subXLSPulaLinha(1, locLinhaXLS)
            End If
        End If

        ' Every accumulator and the flag are zeroed, including the additional credit values that
        ' are not printed here, so the next row's totals start from nothing.
        locVlOrcadoIni = 0
        locVlCredAdic = 0
        locVlOrcadoAno = 0
        locVlEmpenhadoBim = 0
        locVlEmpenhadoAno = 0
        locVlLiquidadoBim = 0
        locVlLiquidadoAno = 0
        locVlDespesaPagaAno = 0
        locVlDespesaPagaBim = 0
        locVlCalculo = 0
        locPercen = 0

        locVlOrcadoIniR = 0
        locVlCredAdicR = 0
        locVlOrcadoAnoR = 0
        locVlEmpenhadoBimR = 0
        locVlEmpenhadoAnoR = 0
        locVlLiquidadoBimR = 0
        locVlLiquidadoAnoR = 0
        locVlDespesaPagaAnoR = 0
        locVlDespesaPagaBimR = 0

        locImprimeLinha = 0
    End Sub

End Module
