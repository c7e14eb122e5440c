' Prints the group footer of an annual payroll statement whenever the cargo or vínculo code being
' read changes, then clears the per-group accumulators so the next group starts from zero. The one
' routine reads form-level state filled by other routines of the form: the head counts
' locVlrTotalCargo and locVlrTotalCargoD, the verba listing that ClassificaArrayVerbaCargo and
' ClassificaArrayVerbaCargoD lay out in locVerbasQuebraClass, the summary records locLiquidoQuebra
' and locLiquidoQuebraD, locTotCargoF and locHistoricoDatasQuebra. Output is built with
' supMontaLinha, which places text into locLinha at a given width and column. ImprimeLinhaDetalhe
' then emits that line with a tag. Checkboxes on the form decide whether dismissed employees are
' split out, whether the complement column is shown and whether the formadora block is listed.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports Torravo.GP.Modelo
Imports Torravo.GP.Componentes

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Called with the code of the record just read. Work happens only when that code differs from
    ''' loccdCargoVinculoAnterior: the group that has just ended is totalled, printed and reset.
    ''' Calls with an unchanged code do nothing, so the routine can be called for every record.
    ''' </summary>
    Private Sub Analisar_Quebra_De_CargoVinculo(ByVal CargoLido As Short)
        Dim wcont As Short
        ' Four-character markers that limit the group label (campo2 on the left, campo7 on the
        ' right) to the first filled row of each formadora block. They are emptied before each
        ' block and set to "F" once the label has been placed.
        Dim loccdSituacao As New VB6FixedString(4)
        Dim loccdSituacaoD As New VB6FixedString(4)
        ' Heading flag for the situation history. It starts at 0, so the heading prints before the
        ' first listed situation, and it is then set to True.
        Dim LocImprimiuCabec As Short
        ' Set to True (-1 as Short) when the active block, or the dismissed block, has printed its
        ' header. The combined total is printed only when both are set.
        Dim LocImprimirTotalGeral As Short
        Dim LocImprimirTotalGeralD As Short

        ' While the code stays the same, nothing is printed and no accumulator is reset.
        If loccdCargoVinculoAnterior <> CargoLido Then
            ' A footer is printed only when at least one active or dismissed employee was counted.
            ' With both counts at zero, the method goes straight to the reset at the end.
            If locVlrTotalCargo > 0 Or locVlrTotalCargoD > 0 Then
                ' Both are form-level fields: the break is recorded and locImprimeTotal is cleared
                ' before any footer line is emitted.
                locQuebrouCargo = True
                locImprimeTotal = 0
                ' The heading depends on which break option is on. With neither option on, no
                ' heading line is printed, yet the totals below still follow.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    ImprimeLinhaDetalhe("                   Total do Cargo ", "<CR>")
                ElseIf dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then
                    ImprimeLinhaDetalhe("                   Total do Vínculo ", "<CR>")
                End If

                ' The active block runs only with a nonzero active count, so a group that holds
                ' only dismissed employees prints just the dismissed block.
                If locVlrTotalCargo <> 0 Then
                    LocImprimirTotalGeral = True
                    ' The "Ativos" label is used only when dismissed employees are split out. The
                    ' count follows 61 spaces and goes through the four-character @ mask, so a
                    ' count of 7 fills a four-character field.
                    If CType(chkSepararDemitidos, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                        Call ImprimeLinhaDetalhe(VB6Methods.String6(61, " ") & "Total Ativos.......... " & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
                    Else
                        Call ImprimeLinhaDetalhe(VB6Methods.String6(61, " ") & "Total.......... " & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
                    End If
                    ' A page skip is requested only when the lotação break is also on. For the
                    ' active break type (cargo or vínculo), the skip is set when nrNivel from
                    ' snpControleQuebra is at or below nrNivelSaltoPagina, or when that type's own
                    ' skip flag is on. In either case it is set only if glbSaltouPagina is not
                    ' set. Example: nrNivel 2 with nrNivelSaltoPagina 3 sets locSaltarDePagina
                    ' unless glbSaltouPagina is set.
                    If (dadosSelecaoFuncionario.inOpcaoQuebraLotacao) Then
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo) Then
                            If (((snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inCargoSaltaPagina)) And Not glbSaltouPagina) Then
                                locSaltarDePagina = True
                            End If
                        ElseIf (dadosSelecaoFuncionario.inOpcaoQuebraVinculo) Then
                            If (((snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inVinculoSaltaPagina)) And Not glbSaltouPagina) Then
                                locSaltarDePagina = True
                            End If
                        End If
                    End If
                    ' The new code becomes the previous one here, inside the active-count branch.
                    ' The comparison at the top of the next call uses it.
                    loccdCargoVinculoAnterior = CargoLido
                    ' Called before locVerbasQuebraClass is read. The dismissed and combined
                    ' blocks also rebuild the array before reading it, because all three blocks
                    ' read the same array.
                    Call ClassificaArrayVerbaCargo()
                    ' Entries are read from index 1, so an array whose upper bound is 0 produces
                    ' no header and no rows for this block.
                    If VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1) > 0 Then
                        ' "Compl." and the six spaces are the same length, so the header columns
                        ' line up whether or not the complement column is listed.
                        If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        ' Each printed line holds two verbas side by side. The left header starts
                        ' at column 1 and the right header at column 68, each 65 characters wide.
                        Call supMontaLinha(locLinha, "     " & "Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    " & "Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                        ' Each entry carries two verbas: campo1 to campo5 fill the left half and
                        ' campo6 to campo10 the right half. A half is filled only when its value
                        ' (campo4 or campo9) is not blank.
                        For wcont = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1)
                            ' Left verba layout: campo2 at column 1, campo1 in 4 characters at
                            ' column 6, description campo3 in 22 characters at column 13, optional
                            ' complement campo5 at column 36, and value campo4 in 10 characters at
                            ' column 56.
                            If Trim(locVerbasQuebraClass(wcont).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo3, 22, "E", 13)
                                If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                    ' Negative amounts are multiplied by -1, so the listing shows
                                    ' magnitudes without a sign. For example, -1234.5 becomes
                                    ' 1234.5 and prints as 1,234.50 with the ###,###,##0.00 mask.
                                    If Val(locVerbasQuebraClass(wcont).campo5) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo5) * -1), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    End If
                                End If
                                If Val(locVerbasQuebraClass(wcont).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4) * -1, 2), 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4), 2), 10, "D", 56)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(wcont).campo7, 1, 1) = "FORM" Then
                                Call ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            ' Right verba layout is the same but shifted: campo7 at column 67,
                            ' campo6 at 72, campo8 at 80, complement campo10 at 103 and value
                            ' campo9 at 123. The blank check comes first because the CDbl sign
                            ' test below cannot convert an empty string.
                            If Trim(locVerbasQuebraClass(wcont).campo9) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo7, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo6, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo8, 22, "E", 80)
                                If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                    If Val(locVerbasQuebraClass(wcont).campo10) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo10) * -1), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    End If
                                End If
                                If CDbl(locVerbasQuebraClass(wcont).campo9) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9) * -1, 2), 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9), 2), 10, "D", 123)
                                End If
                            End If
                            ' One line is emitted per entry, after both halves have been placed
                            ' into locLinha.
                            Call ImprimeLinhaDetalhe(locLinha, "")
                        Next wcont
                        ' The summary line of proventos, vantagens, descontos, líquido and
                        ' formadora is built when any of the five totals in locLiquidoQuebra(1) is
                        ' nonzero. Each amount passes through funFormataValor with two decimals
                        ' and then the ###,###,###,##0.00 mask.
                        If (locLiquidoQuebra(1).valor1 <> 0 Or locLiquidoQuebra(1).valor2 <> 0 Or locLiquidoQuebra(1).valor3 <> 0 Or locLiquidoQuebra(1).valor4 <> 0 Or locLiquidoQuebra(1).Valor(1) <> 0) Then
                            Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebra(1).valor1, 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                            Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 30)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebra(1).valor2, 2), "###,###,###,##0.00", 0, 0), 18, "D", 42)
                            Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 60)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebra(1).valor3, 2), "###,###,###,##0.00", 0, 0), 18, "D", 72)
                            Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 91)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebra(1).valor4, 2), "###,###,###,##0.00", 0, 0), 18, "D", 100)
                            Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 119)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebra(1).Valor(1), 2), "###,###,###,##0.00", 0, 0), 18, "D", 130)
                        End If
                        ' The tagged print checks only the first four totals, so a group whose
                        ' only nonzero total is formadora skips it. The untagged print that
                        ' follows runs in every case.
                        If locLiquidoQuebra(1).valor1 <> 0 Or locLiquidoQuebra(1).valor2 <> 0 Or locLiquidoQuebra(1).valor3 <> 0 Or locLiquidoQuebra(1).valor4 <> 0 Then
                            Call ImprimeLinhaDetalhe(locLinha, "<N>")
                        End If
                        Call ImprimeLinhaDetalhe(locLinha, "")
                        ' Both markers are emptied so the first filled row on each side of the
                        ' formadora block carries the group label.
                        loccdSituacao.Value = ""
                        loccdSituacaoD.Value = ""
                        ' The formadora block lists locTotCargoF with the same two-half layout as
                        ' the verbas, always including the complement columns. campo2 and campo7
                        ' appear only on the first filled row of their side.
                        If CType(chkFormadora, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                            Call ImprimeLinhaDetalhe(locLinha, "")
                            For wcont = 1 To VB6ArrayMethods.UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(wcont).campo4) <> "" Then
                                    ' Compared after Trim, so padding in the fixed-length value
                                    ' does not count as content.
                                    If Trim(loccdSituacao.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(wcont).campo2, 4, "E", 1)
                                        loccdSituacao.Value = "F"
                                    End If
                                    ' Code, description, complement and value go on every filled
                                    ' row; only the label column above is limited to the first
                                    ' row.
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo3, 22, "E", 13)
                                    If Val(locTotCargoF(wcont).campo5) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locTotCargoF(wcont).campo5) * -1), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    End If
                                    If Val(locTotCargoF(wcont).campo4) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4) * -1, 2), 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4), 2), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(wcont).campo9) <> "" Then
                                    If Trim(loccdSituacaoD.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(wcont).campo7, 4, "E", 67)
                                        loccdSituacaoD.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo6, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo8, 22, "E", 80)
                                    If Val(locTotCargoF(wcont).campo10) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locTotCargoF(wcont).campo10) * -1), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    End If
                                    If CDbl(locTotCargoF(wcont).campo9) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9) * -1, 2), 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9), 2), 10, "D", 123)
                                    End If
                                End If
                                Call ImprimeLinhaDetalhe(locLinha, "")
                            Next wcont

                        End If
                    End If
                End If

                ' The dismissed block does not depend on the active block. It runs whenever
                ' dismissed employees are split out, even if the active count was zero.
                If CType(chkSepararDemitidos, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ' Rebuilds locVerbasQuebraClass for the dismissed employees, replacing the
                    ' listing the active block has already printed.
                    Call ClassificaArrayVerbaCargoD()
                    ' The header, the "Total Demitidos" count and LocImprimirTotalGeralD are set
                    ' only when the rebuilt array has entries. The row loop below runs from 1 to
                    ' the upper bound, so it prints nothing for an empty array.
                    If VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1) > 0 Then
                        Call ImprimeLinhaDetalhe("", "")
                        Call ImprimeLinhaDetalhe(VB6Methods.String6(61, " ") & "Total Demitidos.......... " & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargoD, "@@@@", 0, 0), "<N>")
                        If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        Call supMontaLinha(locLinha, "     " & "Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    " & "Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                        LocImprimirTotalGeralD = True
                    End If
                    ' Same row layout as the active listing, now reading the dismissed entries.
                    ' Negative amounts again print as magnitudes.
                    For wcont = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1)
                        If Trim(locVerbasQuebraClass(wcont).campo4) <> "" Then
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo2, 4, "E", 1)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo1, 4, "D", 6)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo3, 22, "E", 13)
                            If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                If Val(locVerbasQuebraClass(wcont).campo5) < 0 Then
                                    Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo5) * -1), "###,###,##0.00", 0, 0), 14, "D", 36)
                                Else
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                End If
                            End If
                            If Val(locVerbasQuebraClass(wcont).campo4) < 0 Then
                                Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4) * -1, 2), 10, "D", 56)
                            Else
                                Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4), 2), 10, "D", 56)
                            End If
                        End If
                        If Mid(locVerbasQuebraClass(wcont).campo7, 1, 1) = "FORM" Then
                            Call ImprimeLinhaDetalhe(locLinha, "")
                            Exit For
                        End If
                        If Trim(locVerbasQuebraClass(wcont).campo9) <> "" Then
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo7, 4, "E", 67)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo6, 4, "D", 72)
                            Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo8, 22, "E", 80)
                            If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                If Val(locVerbasQuebraClass(wcont).campo10) < 0 Then
                                    Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo10) * -1), "###,###,##0.00", 0, 0), 14, "D", 103)
                                Else
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                End If
                            End If
                            If CDbl(locVerbasQuebraClass(wcont).campo9) < 0 Then
                                Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9) * -1, 2), 10, "D", 123)
                            Else
                                Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9), 2), 10, "D", 123)
                            End If
                        End If
                        Call ImprimeLinhaDetalhe(locLinha, "")
                    Next wcont
                    ' Same summary as the active block, built from locLiquidoQuebraD(1), with the
                    ' labels placed at columns 1, 27, 54, 82 and 106.
                    If (locLiquidoQuebraD(1).valor1 <> 0 Or locLiquidoQuebraD(1).valor2 <> 0 Or locLiquidoQuebraD(1).valor3 <> 0 Or locLiquidoQuebraD(1).valor4 <> 0 Or locLiquidoQuebraD(1).Valor(1) <> 0) Then
                        Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebraD(1).valor1, 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                        Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebraD(1).valor2, 2), "###,###,###,##0.00", 0, 0), 18, "D", 39)
                        Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebraD(1).valor3, 2), "###,###,###,##0.00", 0, 0), 18, "D", 66)
                        Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebraD(1).valor4, 2), "###,###,###,##0.00", 0, 0), 18, "D", 91)
                        Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoQuebraD(1).Valor(1), 2), "###,###,###,##0.00", 0, 0), 18, "D", 118)
                    End If
                    If locLiquidoQuebraD(1).valor1 <> 0 Or locLiquidoQuebraD(1).valor2 <> 0 Or locLiquidoQuebraD(1).valor3 <> 0 Or locLiquidoQuebraD(1).valor4 <> 0 Then
                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                    End If
                    Call ImprimeLinhaDetalhe(locLinha, "")
                    loccdSituacao.Value = ""
                    loccdSituacaoD.Value = ""
                    ' Lists locTotCargoF again, with the same first-row label rule as the active
                    ' formadora block.
                    If CType(chkFormadora, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                        Call ImprimeLinhaDetalhe(locLinha, "")
                        For wcont = 1 To VB6ArrayMethods.UBound6(locTotCargoF, 1)
                            If Trim(locTotCargoF(wcont).campo4) <> "" Then
                                If Trim(loccdSituacao.Value) = "" Then
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo2, 4, "E", 1)
                                    loccdSituacao.Value = "F"
                                End If
                                Call supMontaLinha(locLinha, locTotCargoF(wcont).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locTotCargoF(wcont).campo3, 22, "E", 13)
                                If Val(locTotCargoF(wcont).campo5) < 0 Then
                                    Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locTotCargoF(wcont).campo5) * -1), "###,###,##0.00", 0, 0), 14, "D", 36)
                                Else
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                End If
                                If Val(locTotCargoF(wcont).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4) * -1, 2), 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4), 2), 10, "D", 56)
                                End If
                            End If
                            If Trim(locTotCargoF(wcont).campo9) <> "" Then
                                If Trim(loccdSituacaoD.Value) = "" Then
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo7, 4, "E", 67)
                                    loccdSituacaoD.Value = "F"
                                End If
                                Call supMontaLinha(locLinha, locTotCargoF(wcont).campo6, 4, "D", 72)
                                Call supMontaLinha(locLinha, locTotCargoF(wcont).campo8, 22, "E", 80)
                                If Val(locTotCargoF(wcont).campo10) < 0 Then
                                    Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locTotCargoF(wcont).campo10) * -1), "###,###,##0.00", 0, 0), 14, "D", 103)
                                Else
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                End If
                                If CDbl(locTotCargoF(wcont).campo9) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9) * -1, 2), 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9), 2), 10, "D", 123)
                                End If
                            End If

                            Call ImprimeLinhaDetalhe(locLinha, "")
                        Next wcont
                    End If
                    ' Both flags are Short and True is stored as -1, so -1 And -1 gives -1 (true),
                    ' while 0 in either gives 0. The combined total therefore prints only when
                    ' both the active and the dismissed headers were printed.
                    If (LocImprimirTotalGeral And LocImprimirTotalGeralD) Then
                        ' AcumulaQuebraGeral is called first. The array is then rebuilt with
                        ' ClassificaArrayVerbaCargo before the combined listing reads
                        ' locVerbasQuebraClass.
                        AcumulaQuebraGeral()
                        Call ClassificaArrayVerbaCargo()
                        Call ImprimeLinhaDetalhe(locLinha, "")
                        ' The count is the sum of both groups; for example, 12 active and 3
                        ' dismissed print as 15.
                        Call ImprimeLinhaDetalhe(VB6Methods.String6(61, " ") & "Total Geral.......... " & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo + locVlrTotalCargoD, "@@@@", 0, 0), "<N>")
                        If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                            glbItemSelect = "Compl."
                        Else
                            glbItemSelect = "      "
                        End If
                        Call supMontaLinha(locLinha, "     " & "Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                        Call supMontaLinha(locLinha, "    " & "Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                        ' The dismissed count is cleared only after it has gone into the Total
                        ' Geral line above.
                        locVlrTotalCargoD = 0
                        ' Combined listing with the same two-half layout and sign handling as the
                        ' active listing.
                        For wcont = 1 To VB6ArrayMethods.UBound6(locVerbasQuebraClass, 1)
                            If Trim(locVerbasQuebraClass(wcont).campo4) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo2, 4, "E", 1)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo1, 4, "D", 6)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo3, 22, "E", 13)
                                If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                    If Val(locVerbasQuebraClass(wcont).campo5) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo5) * -1), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    End If
                                End If
                                If Val(locVerbasQuebraClass(wcont).campo4) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4) * -1, 2), 10, "D", 56)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo4), 2), 10, "D", 56)
                                End If
                            End If
                            If Mid(locVerbasQuebraClass(wcont).campo7, 1, 1) = "FORM" Then
                                Call ImprimeLinhaDetalhe(locLinha, "")
                                Exit For
                            End If
                            If Trim(locVerbasQuebraClass(wcont).campo9) <> "" Then
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo7, 4, "E", 67)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo6, 4, "D", 72)
                                Call supMontaLinha(locLinha, locVerbasQuebraClass(wcont).campo8, 22, "E", 80)
                                If CType(chkListarComplemento, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                                    If Val(locVerbasQuebraClass(wcont).campo10) < 0 Then
                                        Call supMontaLinha(locLinha, VB6Methods.Format6((CDbl(locVerbasQuebraClass(wcont).campo10) * -1), "###,###,##0.00", 0, 0), 14, "D", 103)

                                    Else
                                        Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locVerbasQuebraClass(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    End If
                                End If
                                If CDbl(locVerbasQuebraClass(wcont).campo9) < 0 Then
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9) * -1, 2), 10, "D", 123)
                                Else
                                    Call supMontaLinha(locLinha, funFormataValor(CDbl(locVerbasQuebraClass(wcont).campo9), 2), 10, "D", 123)
                                End If
                            End If
                            Call ImprimeLinhaDetalhe(locLinha, "")
                        Next wcont
                        ' The combined summary adds the active and dismissed totals pair by pair.
                        ' Unlike the other two summaries, it is built and printed without a zero
                        ' check.
                        Call supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor((locLiquidoQuebra(1).valor1 + locLiquidoQuebraD(1).valor1), 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                        Call supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 27)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor((locLiquidoQuebra(1).valor2 + locLiquidoQuebraD(1).valor2), 2), "###,###,###,##0.00", 0, 0), 18, "D", 39)
                        Call supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 54)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor((locLiquidoQuebra(1).valor3 + locLiquidoQuebraD(1).valor3), 2), "###,###,###,##0.00", 0, 0), 18, "D", 66)
                        Call supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 82)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor((locLiquidoQuebra(1).valor4 + locLiquidoQuebraD(1).valor4), 2), "###,###,###,##0.00", 0, 0), 18, "D", 91)
                        Call supMontaLinha(locLinha, "FORMADORA:", 11, "D", 106)
                        Call supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor((locLiquidoQuebra(1).Valor(1) + locLiquidoQuebraD(1).Valor(1)), 2), "###,###,###,##0.00", 0, 0), 18, "D", 118)
                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                        loccdSituacao.Value = ""
                        loccdSituacaoD.Value = ""
                        If CType(chkFormadora, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                            Call ImprimeLinhaDetalhe(locLinha, "")
                            For wcont = 1 To VB6ArrayMethods.UBound6(locTotCargoF, 1)
                                If Trim(locTotCargoF(wcont).campo4) <> "" Then
                                    If Trim(loccdSituacao.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(wcont).campo2, 4, "E", 1)
                                        loccdSituacao.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo1, 4, "D", 6)
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo3, 22, "E", 13)
                                    ' In this block campo5, and campo10 further down, are
                                    ' formatted without the sign flip used elsewhere, so a
                                    ' negative complement keeps its minus sign. The value columns
                                    ' campo4 and campo9 still print as magnitudes.
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo5), "###,###,##0.00", 0, 0), 14, "D", 36)
                                    If Val(locTotCargoF(wcont).campo4) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4) * -1, 2), 10, "D", 56)
                                    Else
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo4), 2), 10, "D", 56)
                                    End If
                                End If
                                If Trim(locTotCargoF(wcont).campo9) <> "" Then
                                    If Trim(loccdSituacaoD.Value) = "" Then
                                        Call supMontaLinha(locLinha, locTotCargoF(wcont).campo7, 4, "E", 67)
                                        loccdSituacaoD.Value = "F"
                                    End If
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo6, 4, "D", 72)
                                    Call supMontaLinha(locLinha, locTotCargoF(wcont).campo8, 22, "E", 80)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(CDbl(locTotCargoF(wcont).campo10), "###,###,##0.00", 0, 0), 14, "D", 103)
                                    If CDbl(locTotCargoF(wcont).campo9) < 0 Then
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9) * -1, 2), 10, "D", 123)
                                    Else
                                        Call supMontaLinha(locLinha, funFormataValor(CDbl(locTotCargoF(wcont).campo9), 2), 10, "D", 123)
                                    End If
                                End If
                                Call ImprimeLinhaDetalhe(locLinha, "")
                            Next wcont

                        End If
                        ' The dismissed summary totals are cleared here, after the combined line
                        ' has used them. The reset at the end of the method clears only
                        ' locLiquidoQuebra(1).
                        locLiquidoQuebraD(1).valor1 = 0
                        locLiquidoQuebraD(1).valor2 = 0
                        locLiquidoQuebraD(1).valor3 = 0
                        locLiquidoQuebraD(1).valor4 = 0
                        locLiquidoQuebraD(1).Valor(1) = 0

                        ' The situation history is listed only after a combined total, and only
                        ' when its upper bound is above 0. Unlike the verba loops, it starts at
                        ' index 0 and skips rows whose campo1 is zero or not numeric.
                        If VB6ArrayMethods.UBound6(locHistoricoDatasQuebra, 1) > 0 Then
                            Call ImprimeLinhaDetalhe(locLinha, "")
                            For wcont = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasQuebra, 1)
                                If Val(locHistoricoDatasQuebra(wcont).campo1) > 0 Then
                                    ' Not True is False, which matches the initial 0, so the
                                    ' Situação/Qtde heading prints before the first listed row.
                                    ' Setting the flag to True stops it afterwards.
                                    If LocImprimiuCabec = Not True Then
                                        Call supMontaLinha(locLinha, "Situação", 20, "E", 1)
                                        Call supMontaLinha(locLinha, "Qtde", 4, "E", 46)
                                        Call ImprimeLinhaDetalhe(locLinha, "<N>")
                                        LocImprimiuCabec = True
                                    End If
                                    ' Row layout: campo2 in 20 characters at column 1, campo3 in 2
                                    ' at column 22, campo4 in 20 at column 25, and the quantity
                                    ' campo1 in 4 at column 46, under the Qtde heading.
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(wcont).campo2, 20, "E", 1)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(wcont).campo3, 2, "E", 22)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(wcont).campo4, 20, "E", 25)
                                    Call supMontaLinha(locLinha, locHistoricoDatasQuebra(wcont).campo1, 4, "D", 46)
                                    Call ImprimeLinhaDetalhe(locLinha, "")
                                End If
                            Next wcont
                            ' ReDim without Preserve discards the listed entries and leaves 14
                            ' empty elements, indices 0 to 13, for the next group.
                            ReDim locHistoricoDatasQuebra(13)
                        End If

                    End If
                End If

                ' Chr(12) is the form-feed character, sent when the active break type has its own
                ' skip flag. If both the cargo and the vínculo options are on, each check can send
                ' one.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inCargoSaltaPagina) Then
                    Call ImprimeLinhaDetalhe(Chr(12), "")
                End If
                If (dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inVinculoSaltaPagina) Then
                    Call ImprimeLinhaDetalhe(Chr(12), "")
                End If

            End If
            ' Runs on every change of code, whether or not a footer was printed. The verba
            ' accumulators are re-dimensioned with bounds 0 and LocTotalVerbas, and the active
            ' summary and both counts go back to zero, so the next group accumulates from scratch.
            VB6ArrayMethods.Redim6(locVerbasQuebra, 0, LocTotalVerbas)

            VB6ArrayMethods.Redim6(locVerbasQuebraD, 0, LocTotalVerbas)

            locLiquidoQuebra(1).valor1 = 0
            locLiquidoQuebra(1).valor2 = 0
            locLiquidoQuebra(1).valor3 = 0
            locLiquidoQuebra(1).valor4 = 0
            locLiquidoQuebra(1).Valor(1) = 0
            locVlrTotalCargoD = 0
            locVlrTotalCargo = 0
        End If
    End Sub

End Class
