' Writes the closing total block for the current application group into the Excel sheet, then
' clears the accumulated totals. TotalizaAplicacao works from form-level state shared with other
' routines: the sheet row cursor locLinhaXLS, the page line counter locTotalLinhas, and the
' 14-slot array locvlTotalAplicacao. It zeroes that array at the end so the next group starts from
' nothing. Each time the output moves down, the line counter is advanced and VerificaSaltoPagina
' is called.
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports Microsoft.Office.Interop
Imports SULibrary

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

#Region " Funções e rotinas privadas "
    ''' <summary>
    ''' The block spans two sheet rows: a merged label in columns 2–3, values 1–6 in columns 4–9 of
    ''' the first row, and the remaining values from column 4 of the second row.
    ''' </summary>
    Private Sub TotalizaAplicacao()
        ' A count of exactly 41 is pushed to 42, so the check below calls VerificaSaltoPagina
        ' before the two-row block is written.
        If locTotalLinhas = 41 Then
            locTotalLinhas = 42
        End If

        If locTotalLinhas >= 42 Then
            Call VerificaSaltoPagina()
        End If

        ' Nothing is written or reset when this global setting is zero.
        If modConstantesGerais.glbidUtilizaAplicacao <> 0 Then
            Dim vCdAplicacao As String

            ' With institutional classification checked and 38 or more lines counted, the counter
            ' jumps by 10 before the check.
            If chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And locTotalLinhas >= 38 Then
                locTotalLinhas += 10
                Call VerificaSaltoPagina()
            End If

            vCdAplicacao = modFuncoes.funEditaCodigoAplicacao(CStr(modFuncoesGerais.fugRetornaCdAplicacaoID(LocCdAplicacao)))

            Call supXLSImprimeCelula("Total do " & fraAplicacao.Caption & " " & vCdAplicacao, locLinhaXLS, 2, "E", locFonte, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "C", XL_FORMATO.XL_FORMATO_NENHUM, "", False, 0)
            Call supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS + 1, 3, 0, False)

            ' The value count is 14 when option 0, 1, 6 or 7 is selected, and 13 otherwise.
            For locContador = 1 To If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
                Select Case locContador
                    Case 1 To 6
                        LocControle = 1
                        ' Example: slot 3 lands in column 6 of the first row.
                        locPosicao = CShort(locContador + 3)
                    Case Else
                        If LocControle = 0 Then
                            Call supXLSPulaLinha(1, locLinhaXLS)
                            If optListar(1).Value Or optListar(2).Value Then
                                locTotalLinhas += 1
                                Call VerificaSaltoPagina()
                            ElseIf chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                                locTotalLinhas += 1
                                Call VerificaSaltoPagina()
                            End If
                        End If
                        LocControle = 2
                        ' Example: slot 9 lands in column 6 of the second row, and with 14 slots
                        ' the last one lands in column 11.
                        locPosicao = CShort(locContador - 3)
                End Select

                If chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And locTotalLinhas >= 39 Then
                    locTotalLinhas += 10
                    Call VerificaSaltoPagina()
                End If

                Call supXLSImprimeCelula(locvlTotalAplicacao(locContador), locLinhaXLS, locPosicao, "D", locFonte, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.XL_FORMATO_VALOR2, "", False, 0)

                ' After slot 6 the cursor moves to the second row, and after the last slot it
                ' moves past the block.
                If locContador = 6 Then
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    If optListar(1).Value Or optListar(2).Value Then
                        locTotalLinhas += 1
                        Call VerificaSaltoPagina()
                    ElseIf chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        locTotalLinhas += 1
                        Call VerificaSaltoPagina()
                    End If
                ElseIf locContador = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                    Call supXLSPulaLinha(1, locLinhaXLS)
                    If optListar(1).Value Or optListar(2).Value Then
                        locTotalLinhas += 1
                    ElseIf chkClassifInstitucional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        locTotalLinhas += 1
                        Call VerificaSaltoPagina()
                    End If
                    ' The cursor has advanced two rows, so minus 2 and minus 1 address the two
                    ' rows just written: an outline from column 1 to locTotalCelulas, then
                    ' vertical inner lines from column 3.
                    Call supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.XL_CONTORNO, 1, 0, XL_BORDAINTERNA.XL_SEMBORDAINTERNA, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                    Call supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, XL_BORDAEXTERNA.XL_SEMBORDAEXTERNA, 0, 0, XL_BORDAINTERNA.XL_VERTICAL, 1, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                End If
            Next locContador

            ' All 14 slots are cleared even when only 13 were printed.
            LocControle = 0
            For locContador = 1 To 14
                locvlTotalAplicacao(locContador) = 0
            Next locContador
        End If
    End Sub
#End Region

#Region " Funções e rotinas friend "


#End Region

End Class
