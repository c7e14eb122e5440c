' Builds pieces of a spreadsheet report on budget execution: a totals row for expenditure, and the
' header blocks for the tables of processed and unprocessed payables carried over from earlier
' years. Every routine writes at the shared cursor locLinhaXLS and advances it with
' subXLSPulaLinha. So each one starts on whatever row the previous writer left, and leaves the
' cursor below its own output. The layout changes with glfPercentual and with the fiscal year in
' glbExercicio (up to 2016 versus later). During XML generation for the MS state, both header
' routines write nothing.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Module modAnexo12

    ''' <summary>
    ''' Writes one totals row on the current row. The label goes in column locColuna and columns 1
    ''' to 3 are merged. Each monetary total is divided by locValor, so with locValor 1000 a total
    ''' of 1,500,000 prints as 1500. Every cell gets the same flag: 1 when locColuna is 1, otherwise
    ''' 0. With glfPercentual set the row spans 13 columns and includes a percentage; otherwise it
    ''' spans 9.
    ''' </summary>
    Private Sub subImprimeTotaisDaDespesa()

        subXLSImprimeCelula(locTotalDespesas, locLinhaXLS, locColuna, "E", locFonteXLS, IIf(locColuna = 1, 1, 0))
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        subXLSImprimeCelula((locTotalOrcadoIni / locValor), locLinhaXLS, 4, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
        If glfPercentual Then
            subXLSImprimeCelula((locTotalOrcadoAno / locValor), locLinhaXLS, 5, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalEmpenhadoBim / locValor), locLinhaXLS, 6, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalEmpenhadoAno / locValor), locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalLiquidadoBim / locValor), locLinhaXLS, 8, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalLiquidadoAno / locValor), locLinhaXLS, 9, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            ' The percentage uses the raw totals rather than the divided ones, because dividing
            ' both by locValor would cancel out: 250 committed of 1000 budgeted gives 25. The
            ' reset to 0 keeps a zero annual budget from causing a division by zero, and keeps an
            ' earlier value out of column 10.
            locPercen = 0
            If locTotalOrcadoAno <> 0 Then locPercen = locTotalEmpenhadoAno / locTotalOrcadoAno * 100
            subXLSImprimeCelula(locPercen, locLinhaXLS, 10, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalDespesaPagaBim / locValor), locLinhaXLS, 11, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalDespesaPagaAno / locValor), locLinhaXLS, 12, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalOrcadoAno - (locTotalEmpenhadoAno / locValor)), locLinhaXLS, 13, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            ' The borders cover the 13 columns of this layout, then the cursor moves below the
            ' totals row.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, 11, 2, 0, 1, 2)
            subXLSPulaLinha(1, locLinhaXLS)
        Else
            subXLSImprimeCelula((locTotalOrcadoAno / locValor), locLinhaXLS, 5, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            subXLSImprimeCelula((locTotalEmpenhadoBim / locValor), locLinhaXLS, 6, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            ''Como a mudança foi muito grande para 2017, somente para manter o que estava antes faço a separação 
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula((locTotalLiquidadoBim / locValor) + 0, locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
                subXLSImprimeCelula((locTotalDespesaPagaBim / locValor), locLinhaXLS, 8, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
                subXLSImprimeCelula((locTotalOrcadoAno - (locTotalEmpenhadoAno / locValor)), locLinhaXLS, 9, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            Else
                subXLSImprimeCelula((locTotalLiquidadoBim / locValor) + 0, locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
                subXLSImprimeCelula((locTotalDespesaPagaBim / locValor), locLinhaXLS, 7, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
                subXLSImprimeCelula((locTotalOrcadoAno - (locTotalEmpenhadoAno / locValor)), locLinhaXLS, 8, "D", locFonteXLS, IIf(locColuna = 1, 1, 0), , , , , locMascaraXLS)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 11, 2, 0, 1, 2)
            subXLSPulaLinha(1, locLinhaXLS)
        End If
        ' For fiscal years up to 2016, two extra blank rows follow the totals. The exception is
        ' XML generation for MS, the same case in which the header routines below emit nothing.
        If glbExercicio <= 2016 Then
            If Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS") Then
                subXLSPulaLinha(2, locLinhaXLS)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Chooses the state code and the last column, then hands off to ImprimeRestosAPagarAutomatico.
    ''' Both values are assigned before that call, so they are already in place when it runs.
    ''' </summary>
    Private Sub ImprimeRestos()
        locUFPrefeitura.Value = glbUFPrefeitura
        ' For this one locNrSerie value the state is forced to ES, whatever glbUFPrefeitura holds.
        If locNrSerie.Value = "09852009990" Then
            locUFPrefeitura.Value = "ES"
        End If
        locnrColunaFinal = 9
        ImprimeRestosAPagarAutomatico()
    End Sub
    ''' <summary>
    ''' Writes the processed-payables table header, starting one row below the cursor: a title row,
    ''' three caption rows and a letters row. It leaves the cursor on the first row after the
    ''' header. glfPreencheCorFundo is set only while these rows are written and cleared at the end.
    ''' For fiscal years up to 2016, the title and second label line also name liquidated
    ''' unprocessed payables, and the balance is lettered (f) instead of (e).
    ''' </summary>
    Private Sub CabecalhoRestosProcessadosNaoProcessadosLiquidados()

        If Not ((glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML) And (glbUFPrefeitura = "MS")) Then
            glfPreencheCorFundo = True
            subXLSPulaLinha(1, locLinhaXLS)
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("QUADRO DA EXECUÇÃO DOS RESTOS A PAGAR PROCESSADOS E RESTOS A PAGAR NÃO PROCESSADOS LIQUIDADOS", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , "C")
            Else
                subXLSImprimeCelula("QUADRO DA EXECUÇÃO DOS RESTOS A PAGAR PROCESSADOS", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , "C")
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 7)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
            subXLSPulaLinha(1, locLinhaXLS)
            ' The Inscritos caption spans columns 4 and 5. Blank cells in columns 5 to 8 are
            ' written with the extra argument 15 before column 5 is merged into the caption.
            subXLSImprimeCelula("Inscritos", locLinhaXLS, 4, "C", locFonteXLS, 1)
            subXLSImprimeCelula("", locLinhaXLS, 5, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 6, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 7, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 8, "C", locFonteXLS, 1, , , 15)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 5, 8, 2)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS ", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , , , , True)
            subXLSImprimeCelula("Em Exercícios", locLinhaXLS, 4, "C", locFonteXLS, 1)
            subXLSImprimeCelula("Em 31 de", locLinhaXLS, 5, "C", locFonteXLS, 1)
            subXLSImprimeCelula("Pagos", locLinhaXLS, 6, "C", locFonteXLS, 1, , , , "C")
            subXLSImprimeCelula("Cancelados", locLinhaXLS, 7, "C", locFonteXLS, 1, , , , "C")
            subXLSImprimeCelula("Saldo", locLinhaXLS, 8, "C", locFonteXLS, 1, , , , "C")

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("E RESTOS A PAGAR NÃO PROCESSADOS LIQUIDADOS", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , , , , True)
            End If
            subXLSImprimeCelula("Anteriores", locLinhaXLS, 4, "C", locFonteXLS, 1)
            ' Arithmetic binds tighter than & in Visual Basic, so one is subtracted from the year
            ' before concatenation: a movement date in 2017 prints Dezembro de 2016.
            subXLSImprimeCelula("Dezembro de " & Year(glbDtMovimento) - 1, locLinhaXLS, 5, "C", locFonteXLS, 1)

            ' Each of columns 6 to 8 is merged from two rows up, the Inscritos row, down to the
            ' current row. This makes the Pagos, Cancelados and Saldo captions span all three
            ' caption rows. It depends on exactly two single-row skips since the Inscritos row was
            ' written.
            subXLSAgrupaCelulas(locLinhaXLS - 2, 6, locLinhaXLS, 6)
            subXLSAgrupaCelulas(locLinhaXLS - 2, 7, locLinhaXLS, 7)
            subXLSAgrupaCelulas(locLinhaXLS - 2, 8, locLinhaXLS, 8)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("(a)", locLinhaXLS, 4, "C", locFonteXLS, 0)
            subXLSImprimeCelula("(b)", locLinhaXLS, 5, "C", locFonteXLS, 0)
            subXLSImprimeCelula("(c)", locLinhaXLS, 6, "C", locFonteXLS, 0, , , , "C")
            subXLSImprimeCelula("(d)", locLinhaXLS, 7, "C", locFonteXLS, 0, , , , "C")
            ' The balance is a+b-c-d: inscribed in earlier years plus inscribed at 31 December,
            ' minus paid and cancelled.
            subXLSImprimeCelula(IIf(glbExercicio <= 2016, "(f)", "(e)") & " = (a+b-c-d)", locLinhaXLS, 8, "C", locFonteXLS, 0, , , , "C")
            ' All three border calls start three rows up, at the Inscritos row, and run through
            ' this letters row. The title row received its own border earlier.
            subXLSPoeBordas(locLinhaXLS - 3, 4, locLinhaXLS, 8, 4, 2)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 8, 13, 2)
            subXLSPoeBordas(locLinhaXLS - 3, 4, locLinhaXLS, 8, 3, 2, , 1)
            subXLSPulaLinha(1, locLinhaXLS)
            glfPreencheCorFundo = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the unprocessed-payables header in the same shape, but over nine columns. Unlike the
    ''' processed header, it starts on the current row without skipping a line first. Column 6 adds
    ''' Liquidados as (c), which shifts Pagos to (d) and Cancelados to (e).
    ''' </summary>
    Private Sub CabecalhoNaoProcessados()
        If Not ((glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML) And (glbUFPrefeitura = "MS")) Then
            glfPreencheCorFundo = True
            subXLSImprimeCelula("QUADRO DE EXECUÇÃO DOS RESTOS A PAGAR NÃO PROCESSADOS", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 7)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("Inscritos", locLinhaXLS, 4, "C", locFonteXLS, 1)
            subXLSImprimeCelula("", locLinhaXLS, 5, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 6, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 7, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 8, "C", locFonteXLS, 1, , , 15)
            subXLSImprimeCelula("", locLinhaXLS, 9, "C", locFonteXLS, 1, , , 15)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, 5, 8, 2)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula("RESTOS A PAGAR NÃO PROCESSADOS", locLinhaXLS, 1, "C", locFonteXLS, 1, , , , , , , True)
            subXLSImprimeCelula("Em Exercícios", locLinhaXLS, 4, "C", locFonteXLS, 1)
            subXLSImprimeCelula("Em 31 de", locLinhaXLS, 5, "C", locFonteXLS, 1)
            subXLSImprimeCelula("Liquidados", locLinhaXLS, 6, "C", locFonteXLS, 1, , , 15, "C")
            subXLSImprimeCelula("Pagos", locLinhaXLS, 7, "C", locFonteXLS, 1, , , , "C")
            subXLSImprimeCelula("Cancelados", locLinhaXLS, 8, "C", locFonteXLS, 1, , , , "C")

            ' For 2017 and 2018 the last column is captioned Saldo, and its formula subtracts
            ' liquidated and cancelled (a+b-c-e). Other years caption it Saldo à Pagar and
            ' subtract paid and cancelled (a+b-d-e). This year test and the one on the letters row
            ' must stay identical so the caption matches its formula.
            Dim glsSaldoA_Pagar = "Saldo à Pagar"
            If glbExercicio = 2017 Or glbExercicio = 2018 Then glsSaldoA_Pagar = "Saldo"
            subXLSImprimeCelula(glsSaldoA_Pagar, locLinhaXLS, 9, "C", locFonteXLS, 1, , , , "C")

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("Anteriores", locLinhaXLS, 4, "C", locFonteXLS, 1)
            subXLSImprimeCelula("Dezembro de " & Year(glbDtMovimento) - 1, locLinhaXLS, 5, "C", locFonteXLS, 1)

            ' As in the processed header, columns 6 to 9 are merged from the Inscritos row down to
            ' the current row. This relies on the two single-row skips in between.
            subXLSAgrupaCelulas(locLinhaXLS - 2, 6, locLinhaXLS, 6)
            subXLSAgrupaCelulas(locLinhaXLS - 2, 7, locLinhaXLS, 7)
            subXLSAgrupaCelulas(locLinhaXLS - 2, 8, locLinhaXLS, 8)
            subXLSAgrupaCelulas(locLinhaXLS - 2, 9, locLinhaXLS, 9)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("(a)", locLinhaXLS, 4, "C", locFonteXLS, 0)
            subXLSImprimeCelula("(b)", locLinhaXLS, 5, "C", locFonteXLS, 0)
            subXLSImprimeCelula("(c)", locLinhaXLS, 6, "C", locFonteXLS, 0, , , , "C")
            subXLSImprimeCelula("(d)", locLinhaXLS, 7, "C", locFonteXLS, 0, , , , "C")
            subXLSImprimeCelula("(e)", locLinhaXLS, 8, "C", locFonteXLS, 0, , , , "C")
            If glbExercicio = 2017 Or glbExercicio = 2018 Then
                subXLSImprimeCelula("(f) = (a+b-c-e)", locLinhaXLS, 9, "C", locFonteXLS, 0, , , , "C")
            Else
                subXLSImprimeCelula("(f) = (a+b-d-e)", locLinhaXLS, 9, "C", locFonteXLS, 0, , , , "C")
            End If
            ' Each border call starts three rows up, at the Inscritos row, and covers the caption
            ' block through the letters row. The last call starts at column 3 and passes an extra
            ' trailing argument.
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 9, 6, 2)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 9, 9, 2)
            subXLSPoeBordas(locLinhaXLS - 3, 3, locLinhaXLS, 9, 0, 2, , 1)
            subXLSPulaLinha(1, locLinhaXLS)
            ' The fill flag is cleared before returning, so rows written afterwards are not
            ' produced with it set.
            glfPreencheCorFundo = False
        End If
    End Sub
End Module
