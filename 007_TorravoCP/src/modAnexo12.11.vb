' Prints one revenue line of a category-based report into a spreadsheet row from the current
' record of snpRelatorio, in a capital version and an intra version. Both routines first check
' whether the first-level category code has changed; if so they print the break's "Total" row, any
' deductions and the "Soma" row. The break amounts are locvlPrevisto/locvlArrecadado, the running
' totals are locvlTotalPrevisto/locvlTotalArrecadado, and the subtotals are
' locSubPrevisto/locSubArrecadado, all kept at module level between calls. A line may absorb the
' next record when that record has the same first- and second-level codes, and the cursor is left
' on the last record used. Each line prints its amounts scaled by locValor, then either
' percentages or merged cells, then borders.
Partial Public Module modAnexo12

    ''' <summary>
    ''' Imprimir relatório de Receita de Capital
    ''' </summary>

    Private Sub ReceitaCapital()

        'Limpando as variáveis
        locRecArrecadada = 0
        locRecPrevista = 0
        locRecArrecadada = 0

        'Verifica se os valores de previsto e arrecadado são diferentes de zero
        If snpRelatorio("RecPrevista").Value <> 0 Or snpRelatorio("RecArrecad").Value <> 0 Then

            'A variável locCatReceita só pode ser -1 no primeiro registro
            'é neste momento que vamos imprimir as deduções
            If locCatReceita = -1 Then
                ' -1 marks the first record. Forcing it to 2 means a first record whose level-1
                ' code is 2 prints no break rows. A first record with level-1 code 1 prints
                ' "Total" and the category-2 deductions before its own line.
                locCatReceita = 2
            End If

            'Mudou o código da categoria econômica
            If locCatReceita <> snpRelatorio("cdCategoriaNivel1").Value Then

                'Imprimindo a Totalização da primeira quebra
                subXLSImprimeCelula("   Total.......", locLinhaXLS)
                ' locvlPrevisto and locvlArrecadado still hold the break's accumulated amounts at
                ' this point. Each later TotalReceita call below is preceded by new values in
                ' them.
                TotalReceita()

                ' In this mode the break amounts go into the grand totals and the subtotal first,
                ' then are zeroed. Any nonzero value left in them after ImprimeDeducaoSTN is
                ' treated as deductions to print.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    'Totalizando
                    locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                    locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

                    locSubArrecadado = locSubArrecadado + locvlArrecadado
                    locSubPrevisto = locSubPrevisto + locvlPrevisto

                    'Limpando as variáveis
                    locvlPrevisto = 0
                    locvlArrecadado = 0

                    ImprimeDeducaoSTN(locCatReceita)

                    If locvlPrevisto <> 0 Or locvlArrecadado <> 0 Then

                        'Imprimindo a Totalização da primeira quebra
                        subXLSImprimeCelula("   Total.......", locLinhaXLS)
                        TotalReceita()

                        ' Deductions are taken back out of the grand totals. Example: a break of
                        ' 1000 forecast with a 100 deduction adds 1000 above and subtracts 100
                        ' here, giving a net of 900.
                        locvlTotalPrevisto = locvlTotalPrevisto - locvlPrevisto
                        locvlTotalArrecadado = locvlTotalArrecadado - locvlArrecadado

                        ' The "Soma" row shows the subtotal net of deductions, so 1000 - 100 = 900
                        ' in the same example.
                        locvlArrecadado = locSubArrecadado - locvlArrecadado
                        locvlPrevisto = locSubPrevisto - locvlPrevisto

                        subXLSImprimeCelula("   Soma........", locLinhaXLS)
                        TotalReceita()

                        ' The subtotals restart only when deductions were printed. Otherwise they
                        ' keep growing into the next break.
                        locSubArrecadado = 0
                        locSubPrevisto = 0

                    End If

                Else

                    ' Deductions are printed, followed by a "Soma" row, only while
                    ' locImprimiuDeducao is False.
                    If locImprimiuDeducao = False Then
                        ImprimeDeducao()
                        subXLSImprimeCelula("   Soma........", locLinhaXLS)
                        TotalReceita()
                    End If

                    locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                    locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

                End If

                'Limpando as variáveis
                locvlPrevisto = 0
                locvlArrecadado = 0

                ' The new level-1 code becomes the break that later records are compared against.
                locCatReceita = snpRelatorio("cdCategoriaNivel1").Value

            End If

            ' The row label is an indentation string based on the print level, followed by the
            ' category description built from all eight level codes.
            subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel2").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel3").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel4").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel5").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel6").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel7").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel8").Value) _
                        , locLinhaXLS)
            ' Null amounts count as zero, both here and when a following record is merged.
            locRecPrevista = If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
            locRecArrecadada = If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)

            'Vou fixar o registro
            snpRelatorio.MoveNext()

            'Verificar se EOF
            If Not snpRelatorio.EOF Then
                'Verifica se as categorias econômicas são iguais, para acumular os valores arrecadados e previstos
                If snpRelatorio("cdCategoriaNivel1").Value = locCatReceita _
                    And snpRelatorio("cdCategoriaNivel2").Value = locCategoria Then

                    ' A following record with the same level-1 code and a level-2 code equal to
                    ' locCategoria is merged into this line. The cursor stays on it, so it is not
                    ' printed again. At most one extra record is merged per call.
                    locRecPrevista = locRecPrevista + If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
                    locRecArrecadada = locRecArrecadada + If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)

                Else

                    ' The following record belongs to another line, so the cursor steps back onto
                    ' the record just printed.
                    snpRelatorio.MovePrevious()

                End If

            Else

                ' At EOF the cursor returns to the last record, which is the one just printed.
                snpRelatorio.MovePrevious()

            End If

            'Valor previsto
            subXLSImprimeCelula(locRecPrevista / locValor _
                        , locLinhaXLS, 2, "D" _
                        , locFonteXLS, , , , , "D", locMascara)

            'Valor arrecadado
            subXLSImprimeCelula(locRecArrecadada / locValor _
                          , locLinhaXLS, 4, "D" _
                          , locFonteXLS, , , , , "D", locMascara)

            ' The difference is forecast minus collected, before scaling by locValor. Example: 500
            ' forecast and 300 collected gives 200.
            locvlDiferenca = locRecPrevista - locRecArrecadada
            'Diferença
            subXLSImprimeCelula(locvlDiferenca / locValor _
                          , locLinhaXLS, 6, "D" _
                          , locFonteXLS, , , , , "D", locMascara)

            ' With percentages on, columns 3, 5 and 7 hold percentages. Otherwise each value cell
            ' is merged with its right-hand neighbour.
            If glfPercentual Then
                'último totalizador
                If Val(locvlTotPrevisao) <> 0 And locRecPrevista <> 0 Then
                    ' The share of the overall forecast: 500 out of a locvlTotPrevisao of 10000
                    ' prints 5.00. A zero total or a zero amount prints 0 instead of dividing.
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locRecPrevista / locvlTotPrevisao * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
                End If

                'O totalizador aqui não é o locVlTotalArrecadado e sim locvlTotExecucao
                If Val(locvlTotExecucao) <> 0 And locRecArrecadada <> 0 Then
                    ' The collected share is measured against locvlTotExecucao, with the same zero
                    ' guard as above.
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locRecArrecadada / locvlTotExecucao * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If

                If Val(locRecPrevista) <> 0 And locvlDiferenca <> 0 Then
                    ' The difference is taken as a percentage of the line's own forecast: 200 /
                    ' 500 * 100 prints 40.00.
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locvlDiferenca / locRecPrevista * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                End If
            Else
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            'imprimindo as bordas
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, 3, 2, , 1, 2)

            ' Moves to the next spreadsheet row, ready for the following call.
            subXLSPulaLinha(1, locLinhaXLS)

            ' Only lines whose level-2 code is zero feed the break amounts printed at the next
            ' category change.
            If snpRelatorio("cdCategoriaNivel2").Value = 0 Then
                'Acumulando os valores sem deduções
                locvlPrevisto = locvlPrevisto + locRecPrevista
                locvlArrecadado = locvlArrecadado + locRecArrecadada
            End If

        End If

    End Sub

    ''' <summary>
    ''' Imprimir relatório de Receita de Capital Intra OFSS
    ''' </summary>

    Private Sub ReceitaCapitalIntra()

        'Limpando as variáveis
        locRecArrecadada = 0
        locRecPrevista = 0
        locRecArrecadada = 0

        'Verifica se os valores de previsto e arrecadado são diferentes de zero
        If snpRelatorio("RecPrevista").Value <> 0 Or snpRelatorio("RecArrecad").Value <> 0 Then

            'Mudou o código da categoria econômica
            If locCatReceita <> snpRelatorio("cdCategoriaNivel1").Value Then

                'Imprimindo um totalizador
                subXLSImprimeCelula("   Total.......", locLinhaXLS)
                ' There is no first-record -1 handling here. Whatever locCatReceita holds when
                ' this routine starts decides whether the first record triggers a break.
                TotalReceita()

                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    'Totalizando
                    locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                    locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

                    locSubArrecadado = locSubArrecadado + locvlArrecadado
                    locSubPrevisto = locSubPrevisto + locvlPrevisto

                    'Limpando as variáveis
                    locvlPrevisto = 0
                    locvlArrecadado = 0

                    ' The deductions are printed for the break that is closing, before
                    ' locCatReceita is updated.
                    ImprimeDeducaoSTN(locCatReceita)

                    If locvlPrevisto <> 0 Or locvlArrecadado <> 0 Then

                        'Imprimindo a Totalização da primeira quebra
                        subXLSImprimeCelula("   Total.......", locLinhaXLS)
                        TotalReceita()

                        locvlTotalPrevisto = locvlTotalPrevisto - locvlPrevisto
                        locvlTotalArrecadado = locvlTotalArrecadado - locvlArrecadado

                        ' The deduction amounts are held in locRecPrevista/locRecArrecadada so
                        ' they can be removed from the subtotal after the "Soma" row. These two
                        ' are reloaded from the record further down.
                        locRecPrevista = locvlPrevisto
                        locRecArrecadada = locvlArrecadado

                        locvlArrecadado = locSubArrecadado - locvlArrecadado
                        locvlPrevisto = locSubPrevisto - locvlPrevisto

                        subXLSImprimeCelula("   Soma........", locLinhaXLS)
                        TotalReceita()

                        ' Unlike the capital version, the subtotal is reduced by the deductions
                        ' instead of being cleared. Example: subtotal 1000 with a 100 deduction
                        ' leaves 900 carried into the next break.
                        locSubArrecadado = locSubArrecadado - locRecArrecadada
                        locSubPrevisto = locSubPrevisto - locRecPrevista

                        locRecPrevista = 0
                        locRecArrecadada = 0
                    End If

                Else
                    ' Without deduction mode, a "Soma" row is printed at every break and no
                    ' deductions are printed.
                    subXLSImprimeCelula("   Soma........", locLinhaXLS)
                    TotalReceita()

                    locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                    locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado
                End If

                'Limpando as variáveis
                locvlPrevisto = 0
                locvlArrecadado = 0

                ' The new level-1 code becomes the break compared against later records.
                locCatReceita = snpRelatorio("cdCategoriaNivel1").Value

            End If

            subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel2").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel3").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel4").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel5").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel6").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel7").Value _
                                                                                       , snpRelatorio("cdCategoriaNivel8").Value) _
                        , locLinhaXLS)

            ' Null amounts count as zero here and in the merge below.
            locRecPrevista = If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
            locRecArrecadada = If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)

            'Vou fixar o registro
            snpRelatorio.MoveNext()

            'Verificar se EOF
            If Not snpRelatorio.EOF Then
                'Verifica se as categorias econômicas são iguais, para acumular os valores arrecadados e previstos
                If snpRelatorio("cdCategoriaNivel1").Value = locCatReceita _
                    And snpRelatorio("cdCategoriaNivel2").Value = locCategoria Then

                    ' Merging follows the same rule as the capital version: one following record
                    ' with equal level-1 code and a level-2 code equal to locCategoria is merged,
                    ' and the cursor stays on it.
                    locRecPrevista = locRecPrevista + If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
                    locRecArrecadada = locRecArrecadada + If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)

                Else

                    ' Steps back so the cursor rests on the record just printed.
                    snpRelatorio.MovePrevious()

                End If

            Else

                ' At EOF the cursor returns to the last record.
                snpRelatorio.MovePrevious()

            End If

            'Valor previsto
            subXLSImprimeCelula(locRecPrevista / locValor _
                        , locLinhaXLS, 2, "D" _
                        , locFonteXLS, , , , , "D", locMascara)

            'Valor arrecadado
            subXLSImprimeCelula(locRecArrecadada / locValor _
                          , locLinhaXLS, 4, "D" _
                          , locFonteXLS, , , , , "D", locMascara)

            ' The difference is forecast minus collected, before scaling by locValor.
            locvlDiferenca = locRecPrevista - locRecArrecadada

            'Diferença
            subXLSImprimeCelula(locvlDiferenca / locValor _
                          , locLinhaXLS, 6, "D" _
                          , locFonteXLS, , , , , "D", locMascara)

            ' Percentages fill columns 3, 5 and 7. Otherwise the value cells are merged in pairs.
            If glfPercentual Then
                'último totalizador
                If Val(locvlTotPrevisao) <> 0 And locRecPrevista <> 0 Then
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locRecPrevista / locvlTotPrevisao * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
                End If

                'O totalizador aqui não é o locVlTotalArrecadado e sim locvlTotExecucao
                If Val(locvlTotExecucao) <> 0 And locRecArrecadada <> 0 Then
                    ' The collected share uses locvlTotExecucao as its base. A zero base or a zero
                    ' amount prints 0.
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locRecArrecadada / locvlTotExecucao * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If

                If Val(locRecPrevista) <> 0 And locvlDiferenca <> 0 Then
                    ' The difference as a percentage of the line's own forecast.
                    subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locvlDiferenca / locRecPrevista * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                End If
            Else
                ' Without percentages, columns 2-3, 4-5 and 6-7 become single cells.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If

            'imprimindo as bordas
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, 3, 2, , 1, 2)

            subXLSPulaLinha(1, locLinhaXLS)

            ' Only level-2 code zero lines add to the break amounts printed at the next category
            ' change.
            If snpRelatorio("cdCategoriaNivel2").Value = 0 Then
                'Acumulando os valores sem deduções
                locvlPrevisto = locvlPrevisto + locRecPrevista
                locvlArrecadado = locvlArrecadado + locRecArrecadada
            End If

        End If

    End Sub


End Module
