' Writes three blocks of rows for an Excel sheet: the net current revenue (RCL) rows, the
' percentage of total guarantees over RCL, and the Senate limit and alert-limit rows. Each method
' writes at row locLinhaXLS, advances it with subXLSPulaLinha and then draws borders on the rows
' just written, so the methods must be called in the order the rows should appear. Column 3 takes
' index 1 of locvlRCL and columns 4 to 6 take indices 2 to 4, with column 6 dropped when
' glfImprimeSemestral is true. From exercise 2020 on, the RCL used in the RCL block and the
' guarantee percentage is reduced by the individual-amendment transfers.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RGF_ANEXO03

#Region "Variáveis de geração do Excel"
#End Region

#Region "Procedimentos de Montagem das Linhas"

    ''' <summary>
    ''' Writes the RCL row (VI); from 2020 on it also writes the transfers row (VII) and the
    ''' adjusted RCL row (VIII), each with its label split over two sheet rows.
    ''' </summary>
    Private Sub subMontaLinhasRCL()

        subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL(VI)", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, "100")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)

        'OC 244928-----------------------------------------------------------------
        If glbExercicio >= 2020 Then
            ' Monetary values are divided by glfValor before printing, so the sheet shows them in
            ' that unit.
            subXLSImprimeCelula((locvlRCL(1) / glfValor), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula((locvlRCL(2) / glfValor), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula((locvlRCL(3) / glfValor), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            ' Column 6 exists only in the four-month layout; the semiannual layout stops at column
            ' 5.
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula(((locvlRCL(4) / glfValor)), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            ' subXLSPulaLinha has already advanced locLinhaXLS, so locLinhaXLS - 1 is the row just
            ' filled; the last bordered column matches the layout, 6 or 5.
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))

            'TRANSFERENCIAS OBRIGATÓRIAS DA UNIÃO RELATIVAS AS EMENDAS INDIVIDUAIS (ART. 166-A, §1º, DA CF)(VII)
            subXLSImprimeCelula("(-)Transferências obrigatórias da União relativas as ", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, "105")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
            ' Column 3 takes the previous-year transfer, matching locvlRCL(1) in the same column,
            ' and columns 4 to 6 take transfers 1 to 3.
            subXLSImprimeCelula((glfvlTransfObrigEmendasIndividuaisExercicioAnterior / glfValor), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula((glfvlTransfObrigEmendasIndividuais1 / glfValor), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula((glfvlTransfObrigEmendasIndividuais2 / glfValor), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula((glfvlTransfObrigEmendasIndividuais3 / glfValor), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            End If
            ' The label is too long for one row, so its second half goes on the next row, with no
            ' values.
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("emendas individuais (art. 166-A, §1º, da CF)(VII)", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)

            subXLSPulaLinha(1, locLinhaXLS)
            ' The border spans locLinhaXLS - 2 to locLinhaXLS - 1 so both label rows are boxed as
            ' one line.
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))

            'RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (VIII) = (VI - VII)
            subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO ", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
            ' VIII = VI - VII per column, subtracted before scaling; for example, RCL 500,000
            ' minus transfers 20,000 with glfValor 1,000 prints 480.
            subXLSImprimeCelula(((locvlRCL(1) - glfvlTransfObrigEmendasIndividuaisExercicioAnterior) / glfValor), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(((locvlRCL(2) - glfvlTransfObrigEmendasIndividuais1) / glfValor), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(((locvlRCL(3) - glfvlTransfObrigEmendasIndividuais2) / glfValor), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula(((locvlRCL(4) - glfvlTransfObrigEmendasIndividuais3) / glfValor), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("DOS LIMITES DE ENDIVIDAMENTO (VIII) = (VI - VII)", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))

        Else

            ' Before 2020 only the RCL row is written; the two branches below differ only in
            ' whether column 6 is printed.
            subXLSImprimeCelula((locvlRCL(1) / glfValor), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula((locvlRCL(2) / glfValor), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula((locvlRCL(3) / glfValor), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(((locvlRCL(4) / glfValor)), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            Else
                subXLSImprimeCelula((locvlRCL(2) / glfValor), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(((locvlRCL(3) / glfValor)), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))

        End If

    End Sub

    ''' <summary>
    ''' Writes one row with the sum of parValores30 and parValores40 for each period as a percentage
    ''' of the RCL of the same column.
    ''' </summary>
    Private Sub subMontaLinhasTotalGarantiasRCL(ByVal parValores30 As glfValoresRelatorio, ByVal parValores40 As glfValoresRelatorio)

        If glbExercicio >= 2020 Then
            subXLSImprimeCelula("% do TOTAL DAS GARANTIAS sobre a RCL AJUSTADA (V/VIII)", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, cLinhaPercTotalVSobreRCL)
            ' From 2020 the base is the adjusted RCL (VIII), built the same way as in
            ' subMontaLinhasRCL; neither side is divided by glfValor, so the unit cancels out.
            subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.VlSaldoAnterior + parValores40.VlSaldoAnterior), (locvlRCL(1) - glfvlTransfObrigEmendasIndividuaisExercicioAnterior)), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre1 + parValores40.vlQuadrimestre1), (locvlRCL(2) - glfvlTransfObrigEmendasIndividuais1)), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre2 + parValores40.vlQuadrimestre2), (locvlRCL(3) - glfvlTransfObrigEmendasIndividuais2)), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre3 + parValores40.vlQuadrimestre3), (locvlRCL(4) - glfvlTransfObrigEmendasIndividuais3)), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            Else
                ' The semiannual layout uses vlSemestre1 and vlSemestre2 against the RCL of
                ' indices 2 and 3, filling columns 4 and 5.
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlSemestre1 + parValores40.vlSemestre1), (locvlRCL(2) - glfvlTransfObrigEmendasIndividuais1)), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlSemestre2 + parValores40.vlSemestre2), (locvlRCL(3) - glfvlTransfObrigEmendasIndividuais2)), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            End If
        Else
            subXLSImprimeCelula("% do TOTAL DAS GARANTIAS sobre a RCL", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, cLinhaPercTotalVSobreRCL)
            subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.VlSaldoAnterior + parValores40.VlSaldoAnterior), locvlRCL(1)), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
            If glfImprimeSemestral = False Then
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre1 + parValores40.vlQuadrimestre1), locvlRCL(2)), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre2 + parValores40.vlQuadrimestre2), locvlRCL(3)), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlQuadrimestre3 + parValores40.vlQuadrimestre3), locvlRCL(4)), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
            Else
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlSemestre1 + parValores40.vlSemestre1), locvlRCL(2)), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
                subXLSImprimeCelula(funCalculPercSobreRCL((parValores30.vlSemestre2 + parValores40.vlSemestre2), locvlRCL(3)), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            End If
        End If

        ' The merge targets the same row as the label because the row counter only advances on the
        ' next line.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))

    End Sub

    ''' <summary>
    ''' Writes the Senate limit row and the alert-limit row, each as a label and computed amounts,
    ''' then leaves one blank row.
    ''' </summary>
    Private Sub subMontaLinhasLimites()

        ' When glfGeracaoRelatorio is true the label is split, and its ending with the percentage
        ' is written on the following row.
        If glfGeracaoRelatorio Then
            subXLSImprimeCelula("LIMITE  DEFINIDO  POR  RESOLUÇÃO DO", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
        Else
            subXLSImprimeCelula("LIMITE  DEFINIDO  POR  RESOLUÇÃO DO SENADO FEDERAL", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, "120")
        End If
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
        ' Limit = scaled RCL times the percentage over 100, rounded to 2 places; with RCL
        ' 1,000,000, glfValor 1 and 22 it prints 220,000.00.
        subXLSImprimeCelula(funArredondarPerc(((locvlRCL(1) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
        If glfImprimeSemestral = False Then
            subXLSImprimeCelula(funArredondarPerc(((locvlRCL(2) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc(((locvlRCL(3) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc(((locvlRCL(4) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
        Else
            subXLSImprimeCelula(funArredondarPerc(((locvlRCL(2) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc(((locvlRCL(3) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
        End If

        subXLSPulaLinha(1, locLinhaXLS)
        ' This row is bordered with XL_BORDAEXTERNA.XL_SEM_BORDA; the full border is drawn on the
        ' label's continuation row, or the alert row when the label isn't split.
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5), XL_BORDAEXTERNA.XL_SEM_BORDA, 0, 0)

        If glfGeracaoRelatorio Then
            ' The percentage is joined to the label as text, so 22 prints "SENADO FEDERAL 22%".
            subXLSImprimeCelula("SENADO FEDERAL " & glfpcLimiteSenadoFederal & "%", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))
        End If

        subXLSImprimeCelula("LIMITE DE ALERTA", locLinhaXLS, 1, "E", 8, , , , , , , , , 0, "130")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)
        ' The alert value is 90% of the already-rounded limit, rounded again, so it agrees with
        ' the printed limit: 220,000.00 gives 198,000.00.
        subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(1) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 3, "D", 8, , , , , , locMascaraXLS)
        If glfImprimeSemestral = False Then
            subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(2) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(3) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(4) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 6, "D", 8, , , , , , locMascaraXLS)
        Else
            subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(2) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 4, "D", 8, , , , , , locMascaraXLS)
            subXLSImprimeCelula(funArredondarPerc((funArredondarPerc(((locvlRCL(3) / glfValor) * glfpcLimiteSenadoFederal) / 100, 2) * 0.9), 2), locLinhaXLS, 5, "D", 8, , , , , , locMascaraXLS)
        End If
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5), XL_BORDAEXTERNA.XL_SEM_BORDA, 0, 0)
        ' The label repeats the alert percentage as 90% of the limit percentage formatted
        ' "##0.00"; 22 gives "19.80%".
        subXLSImprimeCelula(" (inciso III do § 1º do art. 59 da LRF) - " & VB6Methods.Format6((glfpcLimiteSenadoFederal * 0.9), "##0.00", 0, 0) & "%", locLinhaXLS, 1, "E", 8, , , , , , , , , 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral = False, 6, 5))
        ' This extra advance leaves a blank row after the block.
        subXLSPulaLinha(1, locLinhaXLS)

    End Sub

#End Region

End Class
