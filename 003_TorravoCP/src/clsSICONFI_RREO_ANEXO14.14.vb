' Writes the FUNDEB 60% teacher-pay indicator for infant and primary education into a spreadsheet
' report. It writes one or more rows whose layout depends on the fiscal year (glbExercicio) and on
' the final month of the period (glfDtMesFinal). The row position (locLinXLS), the scaling divisor
' (locMilhares) and the number mask (locMascara) are not declared here and are shared with other
' report code. After each row, subXLSPulaLinha moves locLinXLS on so the next call writes further
' down.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO14


    Private Sub ImprimeFundeb60InfantilFundamental()
        Dim locValorLiquidado60 As Decimal = 0
        Dim locValorReceitaTotalFundeb As Decimal = 0
        Dim locValorReceitaTotalFundebLiquida As Decimal = 0
        Dim locValorRestosAPagarInscritosAcumulado60 As Decimal = 0
        Dim locValorRestosAPagarInscritosExercicioAnterior60 As Decimal = 0
        Dim locValorRestosAPagarInscritosExercicio60 As Decimal = 0


        ' All four values are fetched before branching, although the 2017-onward path below uses
        ' none of them.
        locValorReceitaTotalFundeb = ObterValorReceitaTotalFundeb()
        locValorReceitaTotalFundebLiquida = ObterValorReceitaTotalFundebLiquida()
        locValorLiquidado60 = ObterValorLiquidada60()
        locValorRestosAPagarInscritosAcumulado60 = ObterValorRestosAPagar60()

        ' Years before 2015 get the short title; later years get the long title plus the row code
        ' "440" in the trailing argument.
        If glbExercicio < 2015 Then
            Call subXLSImprimeCelula("COM EDUCAÇÃO INFANTIL E ENSINO FUNDAMENTAL", locLinXLS, 1, "E", glfFonteDiferente)
        Else
            Call subXLSImprimeCelula("Mínimo Anual de 60% do FUNDEB na Remuneração do Magistério com Ensino Infantil e Ensino Fundamental", locLinXLS, 1, "E", glfFonteDiferente, , , , , , , , , , "440")
        End If


        ' From 2017 the row is built from the total FUNDEB expense and the minimum-percentage
        ' getter instead. The method exits afterwards, so the branches below only run for earlier
        ' years.
        If glbExercicio >= 2017 Then

            Dim locTotalDespesa60 As Double
            Dim locMagisterioPercentualMinimo As Double

            locTotalDespesa60 = ObterValorTotalDespesaFundeb()
            locMagisterioPercentualMinimo = ObterValorPercentualMinimoFundebMagisterio
            ' Columns 1–3 are merged for the title and columns 6–7 for the percentage, and the
            ' borders span columns 1 to 7.
            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
            Call subXLSImprimeCelula(locTotalDespesa60, locLinXLS, 4, "D", 8, , , , , , 99, locMascara)
            Call subXLSImprimeCelula("60%", locLinXLS, 5, "D")
            Call subXLSImprimeCelula(locMagisterioPercentualMinimo, locLinXLS, 6, "D", 8, , , , , , 99, locMascara)
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            Exit Sub
        End If

        locValorLiquidado60 = locValorLiquidado60 - locValorRestosAPagarInscritosExercicioAnterior60 - locValorRestosAPagarInscritosExercicio60


        ' A period ending in month 12 produces three rows: a title row with only the "60%" marker,
        ' then a "Liquidadas" row (code 450) and an unprocessed payables row (code 460).
        If Val(glfDtMesFinal) = 12 Then

            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
            Call subXLSImprimeCelula("60%", locLinXLS, 5, "D")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("Liquidadas", locLinXLS, 2, "E", , , , , , , , , , , "450")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)
            ' Amounts are divided by locMilhares for display. The percentage is value / revenue ×
            ' 100; for example, 600,000 over 1,000,000 prints 60.00 under "##0.00".
            Call subXLSImprimeCelula(locValorLiquidado60 / locMilhares, locLinXLS, 4, "D", , , , , , , 99, locMascara)
            ' The percentage cell is left empty when the FUNDEB revenue is zero.
            If locValorReceitaTotalFundeb <> 0 Then
                Call subXLSImprimeCelula((locValorLiquidado60 / locValorReceitaTotalFundeb) * 100, locLinXLS, 6, "D", , , , , , , 99, "##0.00")
            End If
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("Inscritos em Restos a Pagar Não Processados", locLinXLS, 2, "E", , , , , , , , , , , "460")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)
            Call subXLSImprimeCelula(locValorRestosAPagarInscritosAcumulado60 / locMilhares, locLinXLS, 4, "D", , , , , , , 99, locMascara)
            If locValorReceitaTotalFundeb <> 0 Then
                Call subXLSImprimeCelula((locValorRestosAPagarInscritosAcumulado60 / locValorReceitaTotalFundebLiquida) * 100, locLinXLS, 6, "D", , , , , , , 99, "##0.00")
            End If
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)


            Exit Sub
        End If

        ' For other months, a single row holds the liquidated amount, the "60%" marker and the
        ' percentage.
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
        Call subXLSImprimeCelula(locValorLiquidado60 / locMilhares, locLinXLS, 4, "D", , , , , , , 99, locMascara)
        Call subXLSImprimeCelula("60%", locLinXLS, 5, "D", glfFonteDiferente)
        If locValorReceitaTotalFundeb <> 0 Then
            Call subXLSImprimeCelula((locValorLiquidado60 / locValorReceitaTotalFundebLiquida) * 100, locLinXLS, 6, "D", , , , , , , 99, "##0.00")
        End If
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
        Call subXLSPulaLinha(1, locLinXLS)

    End Sub


End Class
