' Writes the yellow subtotal blocks captioned "Total Órgão", "Total da Unidade" and "Total da
' Unidade Executora" into the spreadsheet the form builds, each block being a caption plus up to
' 14 accumulated values laid out over two shaded, bordered rows. All three methods share
' form-level state: the sheet row cursor locLinhaXLS, the page line counter locTotalLinhas, the
' column cursor locPosicao, the loop counter locContador and the row marker LocControle. Each
' reads one accumulator array indexed 1 to 14 and zeroes it after printing, so the next group sums
' from zero. The optListar and optOpcao choices decide the caption column, cell merging, column
' offsets, border weight and whether 13 or 14 values are written.
Imports System.Windows.Forms
Imports SULibrary.modSUEXCEL
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Aplicacao.PL
Imports GARMETIX.Financeira.Aplicacao.FM
Imports GARMETIX.Financeira.Aplicacao.REINF
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio.FM
Imports GARMETIX.Financeira.Dominio.REINF
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.PL

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUForm

    ''' <summary>
    ''' Prints the organ subtotal from locVlTotalOrgao, but only when the unit code field reads 99,
    ''' the schedule mode is neither enuNaoUsaCronograma nor enuUsaCronograma, and locTotalizouOrgao
    ''' is still False.
    ''' </summary>
    Private Sub TotalizaOrgao(parOpcao As Short, parUG As Integer, parOrgao As Integer)
        ' These working values are cleared on every call, before any of the conditions below, so
        ' they are zero even when nothing gets printed.
        locvlTotal = 0
        locPosicao = 0
        locVlCalculo = 0
        locMesAnterior = 0
        locPulouLinha = False
        ' Val returns 0 for blank or non-numeric text, so an empty unit field skips the whole
        ' subtotal.
        If Val(mskCdUnidade.Text) = 99 Then
            If Not locTotalizouOrgao Then
                ' The flag is set before anything is written, so a repeated call writes no second
                ' organ block while the flag stays True.
                locTotalizouOrgao = True
                If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma Then
                    ' locContador is a form field rather than a local, so this scan, the print
                    ' loop and the zeroing loop below all overwrite the same counter.
                    For locContador = 1 To 14
                        If locVlTotalOrgao(locContador) <> 0 Then Exit For
                    Next
                    If (Not locContador = 14) Or (locContador = 14 And locVlTotalOrgao(locContador) <> 0) Then

                        ' Worked case: at 41 the counter becomes 42, so the next test calls
                        ' VerificaSaltoPagina; if the counter is still 38 or more afterwards it is
                        ' raised by 10 (40 becomes 50) and VerificaSaltoPagina runs a second time.
                        If locTotalLinhas = 41 Then
                            locTotalLinhas = 42
                        End If

                        If locTotalLinhas >= 42 Then
                            VerificaSaltoPagina()
                        End If

                        If locTotalLinhas >= 38 Then

                            locTotalLinhas += 10

                            VerificaSaltoPagina()

                        End If

                        ' With optListar(1) the caption sits in column 3 after a three-column
                        ' merge; with every other choice it starts in column 1.
                        If optListar(1).Value = True Then
                            supXLSImprimeCelula("Total Órgão", locLinhaXLS, 3, "E", locFonte,,,,, "C")
                        Else
                            supXLSImprimeCelula("Total Órgão", locLinhaXLS, 1, "E", locFonte,,,,, "C")
                        End If
                        ' Both rows of the block are shaded across the full report width, from
                        ' column 1 to locColunaFinal.
                        supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, locColunaFinal, enuIndiceCores.xlsAmareloClaro)
                        ' The merge spans the caption area over both rows: columns 1 to 3 for
                        ' optListar(1), 1 to 2 for the other choices, and no merge when
                        ' optListar(0) is selected.
                        If optListar(1).Value = True Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)
                        ElseIf optListar(0).Value <> True Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
                        End If

                        ' The upper bound is 14 when optOpcao 0, 1, 6 or 7, or optListar(4), or
                        ' optListar(3) without optOpcao 2 or 5, is selected; otherwise only 13
                        ' values are written.
                        For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13)
                            Select Case locContador
                                ' Values 1 to 6 form the first row; with the offset of 2 they land
                                ' in columns 3 to 8, with the offset of 3 in columns 4 to 9.
                                Case 1 To 6
                                    LocControle = 1
                                    locPosicao = locContador + If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 2, 3)
                                ' Values from 7 form the second row, starting in the same column
                                ' as the first: with the offset of 4, value 7 goes to column 3 and
                                ' value 14 to column 10.
                                Case Else
                                    If LocControle = 0 Then
                                        supXLSPulaLinha(1, locLinhaXLS)
                                        locTotalLinhas += 1
                                        VerificaSaltoPagina()
                                    End If
                                    LocControle = 2
                                    locPosicao = locContador - If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 4, 3)
                            End Select
                            ' The line counter is checked again before each value, so a page break
                            ' can also fall in the middle of a block.
                            If locTotalLinhas >= 39 Then

                                locTotalLinhas += 10

                                VerificaSaltoPagina()

                            End If
                            ' Each total is written right-aligned in numeric format at the column
                            ' worked out above, on the current sheet row.
                            supXLSImprimeCelula(locVlTotalOrgao(locContador), locLinhaXLS, locPosicao, "D", locFonte,,,,, , enuFormato.xlsNumero)
                            ' After the sixth value the sheet moves down one row, so value 7
                            ' starts the second row.
                            If locContador = 6 Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(3).Value <> True And optOpcao(3).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13) Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                                If optListar(1).Value = True Then
                                    ' For optListar(1) the outline and the inner vertical lines
                                    ' both use weight 1, with the vertical lines starting at
                                    ' column 3 to match the three merged caption columns.
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, 1, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, 1, 0)
                                ElseIf optListar(0).Value = True Or optListar(2).Value = True Or optListar(3).Value = True Or optListar(4).Value = True Then
                                    ' For optListar 0, 2, 3 or 4 the vertical lines start at
                                    ' column 2 and both calls use the weight -4138.
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                                Else
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                                End If
                            End If
                        Next
                        ' After the block, the shared working values are cleared so the next group
                        ' starts its row layout and sums from zero.
                        LocControle = 0
                        locvlTotal = 0
                        locPosicao = 0
                        locVlCalculo = 0
                        locMesAnterior = 0
                        ' Setting locImprimeCabecalhoUnidade asks for the unit heading to be
                        ' written again before the next group's detail lines.
                        locImprimeCabecalhoUnidade = True
                        ' Zeroing positions 1 to 14 means the next organ sums only its own
                        ' amounts.
                        For locContador = 1 To 14
                            locVlTotalOrgao(locContador) = 0
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the unit subtotal from locVlTotalUnidade, with the same layout, pagination and reset
    ''' as the organ block, guarded by locTotalizouUnidade and the unit code 99.
    ''' </summary>
    Private Sub TotalizaUnidade(parOpcao As Short, parUG As Integer, parOrgao As Integer, parUnidade As Integer, parDepartamento As Integer)
        locvlTotal = 0
        locPosicao = 0
        locVlCalculo = 0
        locMesAnterior = 0
        locPulouLinha = False
        If Val(mskCdUnidade.Text) = 99 Then
            If Not locTotalizouUnidade Then
                locTotalizouUnidade = True
                ' The double negation amounts to the mode being
                ' enuUsaCronogramaOrgaoUnidadeDepartamento or enuUsaCronogramaOrgaoUnidade; in any
                ' other mode no unit block is printed.
                If Not (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) Or Not (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade) Then
                    For locContador = 1 To 14
                        If locVlTotalUnidade(locContador) <> 0 Then Exit For
                    Next
                    If (Not locContador = 14) Or (locContador = 14 And locVlTotalUnidade(locContador) <> 0) Then

                        If locTotalLinhas = 41 Then
                            locTotalLinhas = 42
                        End If

                        If locTotalLinhas >= 42 Then
                            VerificaSaltoPagina()
                        End If

                        If locTotalLinhas >= 38 Then

                            locTotalLinhas += 10

                            VerificaSaltoPagina()

                        End If

                        If optListar(1).Value = True Then
                            supXLSImprimeCelula("Total da Unidade", locLinhaXLS, 3, "E", locFonte,,,,, "C")
                        Else
                            supXLSImprimeCelula("Total da Unidade", locLinhaXLS, 1, "E", locFonte,,,,, "C")
                        End If

                        supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, locColunaFinal, enuIndiceCores.xlsAmareloClaro)
                        If optListar(1).Value = True Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)
                        ElseIf optListar(0).Value <> True Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
                        End If

                        ' Here optListar(3) gives 14 values only when none of optOpcao 2, 3 or 5
                        ' is selected; for example optListar(3) with optOpcao(3) gives 13.
                        For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(3).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13)
                            Select Case locContador
                                Case 1 To 6
                                    LocControle = 1
                                    locPosicao = locContador + If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 2, 3)
                                Case Else
                                    If LocControle = 0 Then
                                        supXLSPulaLinha(1, locLinhaXLS)
                                        locTotalLinhas += 1
                                        VerificaSaltoPagina()
                                    End If
                                    LocControle = 2
                                    ' With the offset of 3 the second row runs from column 4:
                                    ' value 7 lands in column 4 and value 13 in column 10.
                                    locPosicao = locContador - If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 4, 3)
                            End Select
                            If locTotalLinhas >= 39 Then

                                locTotalLinhas += 10

                                VerificaSaltoPagina()

                            End If

                            supXLSImprimeCelula(locVlTotalUnidade(locContador), locLinhaXLS, locPosicao, "D", locFonte,,,,, , enuFormato.xlsNumero)
                            If locContador = 6 Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(3).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13) Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                                If optListar(1).Value = True Then
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, 1, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, 1, 0)
                                ElseIf optListar(0).Value = True Or optListar(2).Value = True Or optListar(3).Value = True Or optListar(4).Value = True Then
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                                Else
                                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                                End If
                            End If
                        Next
                        LocControle = 0
                        locvlTotal = 0
                        locPosicao = 0
                        locVlCalculo = 0
                        locMesAnterior = 0
                        locImprimeCabecalhoUnidade = True
                        ' Clearing locVlTotalUnidade after printing keeps the amounts of one unit
                        ' out of the next unit's total.
                        For locContador = 1 To 14
                            locVlTotalUnidade(locContador) = 0
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the executing-unit subtotal from locvlTotalUE whenever the schedule mode is
    ''' enuUsaCronogramaOrgaoUnidadeDepartamento, without the unit code 99 check, the once-only flag
    ''' or the upfront reset used by the other two methods.
    ''' </summary>
    Private Sub TotalizaUnidadeExecutora(parOpcao As Short, parUG As Integer, parOrgao As Integer, parUnidade As Integer, parDepartamento As Integer)
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            For locContador = 1 To 14
                If locvlTotalUE(locContador) <> 0 Then Exit For
            Next
            If (Not locContador = 14) Or (locContador = 14 And locvlTotalUE(locContador) <> 0) Then
                If locTotalLinhas = 41 Then
                    locTotalLinhas = 42
                End If
                If locTotalLinhas >= 42 Then
                    VerificaSaltoPagina()
                End If

                ' The same page logic as the other blocks: 41 is bumped to 42, and from 38 upwards
                ' the counter gains 10 before VerificaSaltoPagina runs.
                If locTotalLinhas >= 38 Then

                    locTotalLinhas += 10

                    VerificaSaltoPagina()

                End If

                If optListar(1).Value = True Then
                    supXLSImprimeCelula("Total da Unidade Executora", locLinhaXLS, 3, "E", locFonte,,,,, "C")
                Else
                    supXLSImprimeCelula("Total da Unidade Executora", locLinhaXLS, 1, "E", locFonte,,,,, "C")
                End If
                supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, locColunaFinal, enuIndiceCores.xlsAmareloClaro)
                If optListar(1).Value = True Then
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)
                ElseIf optListar(0).Value <> True Then
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
                End If
                ' The 13-or-14 bound uses the same option test as the unit block, including the
                ' optOpcao(3) exclusion under optListar(3).
                For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(3).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13)
                    Select Case locContador
                        Case 1 To 6
                            LocControle = 1
                            locPosicao = locContador + If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 2, 3)
                        Case Else
                            If LocControle = 0 Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            End If
                            LocControle = 2
                            locPosicao = locContador - If(optListar(0).Value Or optListar(2).Value Or optListar(3).Value Or optListar(4).Value, 4, 3)
                    End Select
                    If locTotalLinhas >= 39 Then

                        locTotalLinhas += 10

                        VerificaSaltoPagina()

                    End If
                    ' Values come from locvlTotalUE, so the two-row layout matches the organ and
                    ' unit blocks cell for cell.
                    supXLSImprimeCelula(locvlTotalUE(locContador), locLinhaXLS, locPosicao, "D", locFonte,,,,, , enuFormato.xlsNumero)
                    If locContador = 6 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Or (optListar(3).Value = True And optOpcao(2).Value <> True And optOpcao(3).Value <> True And optOpcao(5).Value <> True) Or optListar(4).Value = True, 14, 13) Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                        If optListar(1).Value = True Then
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, 1, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                            supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, 1, 0)
                        ElseIf optListar(0).Value = True Or optListar(2).Value = True Or optListar(3).Value = True Or optListar(4).Value = True Then
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                            supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                        Else
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaContorno, -4138, 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0, 0)
                            supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0, 0, XL_BORDAINTERNA.xlBordaInternaVertical, -4138, 0)
                        End If
                    End If
                Next
                ' The reset mirrors the other blocks, but without clearing locPulouLinha, which
                ' only the organ and unit methods clear on entry.
                LocControle = 0
                locvlTotal = 0
                locPosicao = 0
                locVlCalculo = 0
                locMesAnterior = 0
                ' Only the executing-unit heading flag is raised here, not the unit heading flag
                ' set by the other two methods.
                locImprimeCabecalhoUE = True
                ' Zeroing the array lets the next executing unit start summing from zero.
                For locContador = 1 To 14
                    locvlTotalUE(locContador) = 0
                Next
            End If
        End If

    End Sub

End Class
