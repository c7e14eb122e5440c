' Writes the total blocks of the disbursement schedule spreadsheet: a grand total, a total per
' Unidade Gestora and a total per Fonte de Recurso. Each routine prints a caption merged over two
' rows. It then lays 13 or 14 accumulated values across those rows, six on the first row and the
' rest on the second, and borders the block. The routines share the form's row cursor locLinhaXLS,
' the running line count locTotalLinhas checked through VerificaSaltoPagina, and the scratch
' fields locContador, locPosicao and LocControle. The two group routines zero their accumulator
' after printing, so the next group starts from zero.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUEXCEL
Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Element 1 selected widens the caption to three columns and shifts every value one column
    ''' right; element 2 is also tested before line counting and bordering.
    ''' </summary>
    Public WithEvents optListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    ''' <summary>
    ''' Selecting element 0, 1, 6 or 7 makes the blocks print 14 values instead of 13.
    ''' </summary>
    Public WithEvents optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)


    ''' <summary>
    ''' Prints the locVlTotalDespesa values; unlike the group totals below, this array is not
    ''' cleared afterwards.
    ''' </summary>
    Private Sub TotalGeral()

        If locTotalLinhas >= 42 Then VerificaSaltoPagina()

        supXLSPulaLinha(1, locLinhaXLS)

        If chkClassifInstitucional.Value = 1 Then
            locTotalLinhas += 1
            VerificaSaltoPagina()
        End If

        ' With institutional classification checked and 40 or more lines counted, the count is
        ' raised by 10 before VerificaSaltoPagina is called.
        If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 40 Then
            locTotalLinhas += 10
            Call VerificaSaltoPagina()
        End If

        supXLSImprimeCelula("TOTAL GERAL", locLinhaXLS, 1, "E", locFonte, 1, "", 0, 0, "C", 0, "", False, 0)

        ' Merges the caption over both value rows and over columns 1 to 3 (listing option 1) or 1
        ' to 2.
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, If(optListar(1).Value, 3, 2), 0, False)

        ' Upper bound is 14 when optOpcao 0, 1, 6 or 7 is selected, otherwise 13.
        For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
            Select Case locContador
                Case 1 To 6
                    LocControle = 1
                    ' First row: with listing option 1, value 1 goes to column 4 and value 6 to
                    ' column 9; otherwise to columns 3 and 8.
                    locPosicao = locContador + If(optListar(1).Value, 3, 2)
                Case Else
                    If LocControle = 0 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas += 1
                    End If
                    LocControle = 2
                    ' Second row restarts at the same first column: with option 1, value 7 goes to
                    ' 7-3=4 and value 14 to 11; otherwise 7-4=3 and 14-4=10.
                    locPosicao = locContador - If(optListar(1).Value, 3, 4)
            End Select

            supXLSImprimeCelula(locVlTotalDespesa(locContador), locLinhaXLS, locPosicao, "D", locFonte, 1, "", 0, 0, "", 3, "", False, 0)

            ' After the sixth value the cursor moves down so values 7 onward land on the second
            ' row.
            If locContador = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1
            ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                Call supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1

                If optListar(1).Value Then
                    ' Borders the whole block first, then the value columns from column 3, the
                    ' first column after the three-column caption.
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, 1, 0, 0, 0)
                ElseIf optListar(2).Value Then
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, -4138, 0, 0, 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prints the locvlTotalUG values under a caption carrying locCdUG, then clears them for the
    ''' next unit.
    ''' </summary>
    Private Sub TotalizaUG()

        ' The 42-line check before the caption runs only under listing option 1.
        If optListar(1).Value Then
            If locTotalLinhas >= 42 Then
                Call VerificaSaltoPagina()
            End If
        End If

        If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
            locTotalLinhas += 10
            Call VerificaSaltoPagina()
        End If

        supXLSImprimeCelula("Total da Unidade Gestora " & locCdUG, locLinhaXLS, 1, "E", locFonte, 1, "", 0, 0, "C", 0, "", False, 0)

        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, If(optListar(1).Value, 3, 2), 0, False)

        For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
            Select Case locContador
                Case 1 To 6
                    LocControle = 1
                    locPosicao = locContador + If(optListar(1).Value, 3, 2)
                Case Else
                    If LocControle = 0 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        ' A skipped line is counted only when a listing option or institutional
                        ' classification is selected.
                        If optListar(1).Value = True Or optListar(2).Value = True Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        ElseIf chkClassifInstitucional.Value = 1 Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If
                    LocControle = 2
                    locPosicao = locContador - If(optListar(1).Value, 3, 4)
            End Select

            ' The 39-line check is repeated before every value, so the count can be raised by 10
            ' more than once in one block.
            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If

            supXLSImprimeCelula(locvlTotalUG(locContador), locLinhaXLS, locPosicao, "D", locFonte, 1, "", 0, 0, "", 3, "", False, 0)

            If locContador = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                If optListar(1).Value = True Or optListar(2).Value = True Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                ElseIf chkClassifInstitucional.Value = 1 Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

            ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                supXLSPulaLinha(1, locLinhaXLS)
                If optListar(1).Value = True Or optListar(2).Value = True Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                ElseIf chkClassifInstitucional.Value = 1 Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                If optListar(1).Value Then
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, 1, 0, 0, 0)
                Else
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, -4138, 0, 0, 0)
                End If
            End If
        Next

        ' Resets the row-break flag so the next block starts from its initial state.
        LocControle = 0

        ' Clears all 14 slots even when only 13 were printed.
        For locContador = 1 To 14
            locvlTotalUG(locContador) = 0
        Next
    End Sub

    Private Sub VerificaSaltoPagina()

    End Sub

    ''' <summary>
    ''' Prints the locvlTotalFonte values under a caption carrying loccdFonteRecurso, then clears
    ''' them.
    ''' </summary>
    Private Sub TotalizaFonteRecurso()

        ' A count of exactly 41 is raised to 42 so the check below also runs when only one line is
        ' left.
        If locTotalLinhas = 41 Then locTotalLinhas = 42

        If locTotalLinhas >= 42 Then
            Call VerificaSaltoPagina()
        End If

        ' The caption is printed only under listing option 1 (merged over three columns) or option
        ' 2 (two columns); with neither, the values are printed without a caption.
        If optListar(1).Value = True Then
            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 38 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If

            supXLSImprimeCelula("Total da Fonte de Recurso " & loccdFonteRecurso, locLinhaXLS, 1, "E", locFonte, 1, "", 0, 0, "C", 0, "", False, 0)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3, 0, False)
        ElseIf optListar(2).Value = True Then
            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 38 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If

            supXLSImprimeCelula("Total da Fonte de Recurso " & loccdFonteRecurso, locLinhaXLS, 1, "E", locFonte, 1, "", 0, 0, "C", 0, "", False, 0)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2, 0, False)
        End If

        For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
            Select Case locContador
                Case 1 To 6
                    LocControle = 1
                    locPosicao = locContador + If(optListar(1).Value, 3, 2)
                Case Else
                    If LocControle = 0 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        If optListar(1).Value = True Or optListar(2).Value = True Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        ElseIf chkClassifInstitucional.Value = 1 Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If
                    LocControle = 2
                    locPosicao = locContador - If(optListar(1).Value, 3, 4)
            End Select

            ' As in TotalizaUG, the count is checked before each value, here against 39 rather
            ' than the 38 used before the caption.
            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If

            supXLSImprimeCelula(locvlTotalFonte(locContador), locLinhaXLS, locPosicao, "D", locFonte, 1, "", 0, 0, "", 3, "", False, 0)

            If locContador = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)

                If optListar(1).Value = True Or optListar(2).Value = True Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                ElseIf chkClassifInstitucional.Value = 1 Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
            ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                supXLSPulaLinha(1, locLinhaXLS)
                If optListar(1).Value = True Or optListar(2).Value = True Then
                    locTotalLinhas += 1
                ElseIf chkClassifInstitucional.Value = 1 Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                If optListar(1).Value Then
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, 1, 0, 0, 0)
                ElseIf optListar(2).Value Then
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, 0, 0, 0, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, -4138, 0, 0, 0)
                End If
            End If
        Next

        ' Resets the row-break flag before the next fund block.
        LocControle = 0

        ' Zeroes every slot so the next fund's values accumulate from zero.
        For locContador = 1 To 14
            locvlTotalFonte(locContador) = 0
        Next
    End Sub

End Class
