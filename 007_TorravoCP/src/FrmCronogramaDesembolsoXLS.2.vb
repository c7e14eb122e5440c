' Writes one monthly disbursement value into an Excel sheet for every month from locMesAnterior up
' to the control month, as part of the monthly disbursement schedule export. Months 1 to 6 go on
' one row and months 7 to 12 on the row below. Each value is also added to running totals by month
' at several grouping levels. At month 12 the row total is written and both rows get borders.
' VerificaSaltoPagina is called after each line advance so page breaks follow locTotalLinhas.
#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System.Windows.Forms
Imports SULibrary.modSUEXCEL
Imports GARMETIX.Financeira.CP.Dominio.Entidades
Imports GARMETIX.Financeira.Dominio.Entidades
#End Region

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Filter controls for the export: organ, unit and department codes, the month range, UG,
    ''' grouping options and the button bar.
    ''' </summary>
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents chkClassifInstitucional As SUControls.SUCheckBox
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents spnDtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents spnDtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkPorUG As SUControls.SUCheckBox
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents fraGrupoDespesa As SUControls.SUFrame
    Public WithEvents cboGrupoDespesa As SUControls.SUComboBox
    Public WithEvents fraAplicacao As SUControls.SUFrame
    Public WithEvents mskcdAplicacao As SUControls.SUMask
    Public WithEvents fraFonte As SUControls.SUFrame
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblDescricao As SUControls.SULabel

    '------------------------------------------------------------------------------------------------------------
    'PROCEDIMENTO.: CompletaValorAteMes
    'OBJETIVO....: Completa com zero o mês que não tem plano de desembolso sem valor.
    '------------------------------------------------------------------------------------------------------------
    Private Sub CompletaValorAteMes()
        ' Each pass handles one month and then advances locMesAnterior, stopping once it equals
        ' locMesControle, so the control month itself is never written here.
        While (locMesAnterior <> locMesControle)
            ' The column depends on the listing option. With optListar(1), months 1 to 6 map to
            ' columns 4 to 9 and months 7 to 12 also map to 4 to 9 (for example, month 8 minus 3
            ' gives column 5). Otherwise both halves map to columns 3 to 8 (month 8 minus 4 gives
            ' 4).
            If optListar(1).Value Then
                Select Case locMesAnterior
                    Case 1 To 6
                        LocControle = 1
                        locPosicao = locMesAnterior + 3
                    Case Else
                        ' If no first-half month was written in this run (LocControle is 0), the
                        ' code moves down one line so second-half months land on the lower row.
                        ' When months 1 to 6 were written, the month-6 step has already moved
                        ' down.
                        If (LocControle = 0) Or (locMesAnterior < 6) Then
                            supXLSPulaLinha(1, locLinhaXLS)
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                        LocControle = 2
                        locPosicao = locMesAnterior - 3
                End Select
            Else
                Select Case locMesAnterior
                    Case 1 To 6
                        LocControle = 1
                        locPosicao = locMesAnterior + 2
                    Case Else
                        If (LocControle = 0) Or (locMesAnterior < 6) Then
                            supXLSPulaLinha(1, locLinhaXLS)
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                        LocControle = 2
                        locPosicao = locMesAnterior - 4
                End Select
            End If

            ' With the institutional classification checked and 39 or more lines used, the line
            ' count is raised by 10 before the page-break check.
            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
                locTotalLinhas += 10
                VerificaSaltoPagina()
            End If
            ' Besides the cell, the same value is added to the per-month totals for expense, UG,
            ' UE, unit and organ.
            supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, , , , , "C", XL_FORMATO.xlForD2)
            locVlTotalDespesa(locMesAnterior) = locVlTotalDespesa(locMesAnterior) + locVlCalculo
            ' Source and application totals are only kept for listing options 1 and 2.
            If optListar(1).Value Or optListar(2).Value Then
                locvlTotalFonte(locMesAnterior) = locvlTotalFonte(locMesAnterior) + locVlCalculo
                locvlTotalAplicacao(locMesAnterior) = locvlTotalAplicacao(locMesAnterior) + locVlCalculo
            End If
            locvlTotalUG(locMesAnterior) = locvlTotalUG(locMesAnterior) + locVlCalculo
            locvlTotalUE(locMesAnterior) = locvlTotalUE(locMesAnterior) + locVlCalculo
            locVlTotalUnidade(locMesAnterior) = locVlTotalUnidade(locMesAnterior) + locVlCalculo
            locVlTotalOrgao(locMesAnterior) = locVlTotalOrgao(locMesAnterior) + locVlCalculo
            ' Month 6 ends the first row, so the output moves down one line before months 7 to 12
            ' are written.
            If locMesAnterior = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1
                VerificaSaltoPagina()
            ElseIf locMesAnterior = 12 Then
                ' At month 12, locvlTotal is written after the last month column: column 10 for
                ' option 1 and column 9 otherwise. Borders are then drawn over the two rows just
                ' filled, which are the two lines above the advanced locLinhaXLS.
                If optListar(1).Value Then
                    supXLSImprimeCelula(locvlTotal, locLinhaXLS, 10, "D", locFonte)
                    supXLSPulaLinha(1, locLinhaXLS)
                    supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, 1, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1, 0, 0, 0, 0, 0, 0)
                    locTotalLinhas += 1
                Else
                    supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , "C", XL_FORMATO.xlForD2)
                    supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas += 1
                    supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, 0, 0, 0, 1, -4138, 0, 0, 0)
                    supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, -4138, 0, 0, 0, 0, 0, 0)
                End If

                VerificaSaltoPagina()
            End If
            locMesAnterior += 1
        End While
    End Sub

End Class
