' Prints one Nivel's statement as fixed-width text of up to 132 columns, in up to three sections:
' ATIVOS, then ATIVOS(DEMITIDOS) when chkSepararDemitidos allows it, then a combined ATIVOS(GERAL)
' section. Each section has the same shape. A classifier sub fills locTotNivelAt and a two-line
' header is printed. Each row then puts a proventos item on the left half and a descontos item on
' the right half of one line, grouped by incidence code with a subtotal at every group change. A
' section total line and an optional formadoras listing from locTotNivelFAt follow. Text is placed
' into the shared buffer locLinha by supMontaLinha and emitted by ImprimeLinhaDetalhe, so every
' field of a line must be placed before the print call for that line. The ATIVOS and
' ATIVOS(DEMITIDOS) totals are also added into the form-level LocTotalGeralAt, and LocPrimVez
' decides whether a page break comes before each section.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase


    ''' <summary>
    ''' Nivel indexes locTabNiveis for the heading name and the counts reglidos and qtde1, and is
    ''' passed to the subs that fill the row arrays. The routine reads or changes form-level state:
    ''' locLinha, LocPrimVez, LocTipoValor, glbItemSelect and LocTotalGeralAt. Callers see its
    ''' effects only through that state and the printed lines.
    ''' </summary>
    Private Sub ImprimirAtivos(ByVal Nivel As Object)
        ' LocFuncDemi stays 0 unless the ATIVOS(DEMITIDOS) section actually prints, where it
        ' becomes -1. The ATIVOS(GERAL) section at the end depends on this flag.
        Dim k As Short, LocFuncDemi As Short
        ' LocCodigoVerba is the incidence group now being printed: "0" means none yet, "1" to "4"
        ' are the groups. LocTipoIncid1Ant is the group chosen for the current row, and comparing
        ' the two detects a change of group.
        Dim LocCodigoVerba As String, LocTipoIncid1Ant As String
        ' In each array, index 1 holds the running subtotal of the current incidence group and
        ' index 2 the whole section; index 0 is never used. In VB.NET the trailing As Double types
        ' all four arrays. TotalVantAT and TotalVDescAT sum the complement column, so they stay
        ' zero when chkListarComplemento is unchecked.
        Dim TotalProvNivel(2), TotalDescNivel(2), TotalVantAT(2), TotalVDescAT(2) As Double

        LocFuncDemi = 0
        LocTipoIncid1Ant = ""
        LocCodigoVerba = ""

        ' Both slots start at zero. They are cleared again after every group and every section, so
        ' each section's figures are independent.
        TotalProvNivel(1) = 0 : TotalDescNivel(1) = 0 : TotalVantAT(1) = 0 : TotalVDescAT(1) = 0
        TotalProvNivel(2) = 0 : TotalDescNivel(2) = 0 : TotalVantAT(2) = 0 : TotalVDescAT(2) = 0

        ' Fills locTotNivelAt for this Nivel. The loop below reads it 1-based, from 1 up to the
        ' bound UBound6 reports.
        ClassificaArrayVerbaNivel(Nivel)
        ' An upper bound of 0 means no rows. The whole ATIVOS block is then skipped, including its
        ' header, groups, section total, the grand-total accumulation and the formadoras listing.
        If UBound6(locTotNivelAt, 1) > 0 Then
            ' LocPrimVez suppresses the page break before the first section that prints. Every
            ' later section is preceded by Chr6(12S), the form-feed character (ASCII 12).
            If LocPrimVez Then
                LocPrimVez = 0
            Else
                ImprimeLinhaDetalhe(Chr6(12S), "")
            End If
            '*** Verifica se Nível Encontrado ***
            If Nivel > 0 Then
                ' The heading is padded with dots and cut to 38 characters. For a name ADM, the
                ' text " Total ADM " followed by 38 dots is truncated by Left to its first 38
                ' characters. It is only printed when Nivel is above 0.
                supMontaLinha(locLinha, Microsoft.VisualBasic.Left(" Total " + locTabNiveis(Nivel).nome + " " + String6(38, "."), 38), 38, "E", 2)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            '******
            supMontaLinha(locLinha, "ATIVOS           ", 17, "E", 1)
            ' The section label is emitted on its own line before the two-part column header.
            ImprimeLinhaDetalhe(locLinha, "")
            ' All rows share one layout, with the proventos half at column 14 and the descontos
            ' half at 76, 62 columns further right. The code, R flag, description, complement and
            ' value fields sit at 14/19/21/44/58 on the left and 76/81/83/106/120 on the right,
            ' each pair 62 apart. A 13-wide value at 120 ends exactly at column 132.
            supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
            supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
            ' Header lines pass "<N>" as the second argument, while detail and total lines pass an
            ' empty string.
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' glbItemSelect is a shared global set to exactly six characters either way ("Compl."
            ' or six spaces). This keeps the LocTipoValor caption in the same column whether or
            ' not the complement column is listed.
            If chkListarComplemento.Value = vbChecked Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If
            ' The same caption text is placed over both halves, 57 characters wide, starting at 14
            ' and at 76.
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)

            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' Starting at "0" makes every "Or LocCodigoVerba = "0"" test true on the first row, so
            ' that row's code is taken as the new group even if it is empty.
            LocCodigoVerba = "0"
            '************************** IMPRIME FIXOS(4) E VARIAVEIS(3) AGRUPANDOOS **************
            For k = 1 To UBound6(locTotNivelAt, 1)
                'SubVerificaMudanca
                If (locTotNivelAt(k).campo7 > locTotNivelAt(k).campo14) Then
                    ' Each row carries two group codes: campo7 for its proventos item and campo14
                    ' for its descontos item. The larger one by string comparison is tried first
                    ' and taken if it is non-empty and differs from the current group; otherwise
                    ' the other code is tried. If neither qualifies, LocTipoIncid1Ant keeps its
                    ' previous value. Example: current "4", campo7 "4", campo14 "3". campo7
                    ' matches the current group, so campo14 is taken and the group switches to
                    ' "3".
                    If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                        LocTipoIncid1Ant = locTotNivelAt(k).campo7
                    Else
                        If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo14
                        End If
                    End If
                Else
                    ' This is the mirror branch, used when campo14 is greater or equal. With both
                    ' codes "3" under a current "3", no test passes and the group is kept.
                    If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                        LocTipoIncid1Ant = locTotNivelAt(k).campo14
                    Else
                        If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo7
                        End If
                    End If
                End If
                ' A change of group first closes the previous one. Its subtotals print on their
                ' own line, after a blank one, and only when positive; the index-1 accumulators
                ' are then cleared before the new banner is set up. On the first row all subtotals
                ' are still zero, so nothing prints.
                If LocTipoIncid1Ant <> LocCodigoVerba Then
                    'SubImpValIncid
                    If TotalProvNivel(1) > 0 Then
                        ' TOTAL: fills the 22-wide description field of the proventos half at
                        ' column 21. The group subtotal goes at 58 and the complement subtotal at
                        ' 44.
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                        supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
                        If chkListarComplemento.Value = vbChecked Then
                            supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' This is the descontos side of the same subtotal line, using the mirrored
                    ' columns 83, 106 and 120.
                    If TotalDescNivel(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                        If chkListarComplemento.Value = vbChecked Then
                            supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
                    End If
                    ' A 132-space line separates the group's last item from its subtotal line.
                    If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                        ImprimeLinhaDetalhe(Space(132), "")
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If
                    TotalProvNivel(1) = 0
                    TotalDescNivel(1) = 0
                    TotalVantAT(1) = 0
                    TotalVDescAT(1) = 0
                    ' Groups "4" and "3" form the COM INCIDENCIA block (FIXOS, then VARIÁVEIS),
                    ' and "2" and "1" form the SEM INCIDENCIA block. Any other code matches no
                    ' case and leaves LocCodigoVerba unchanged.
                    Select Case LocTipoIncid1Ant
                        Case "4"
                            ' The banner is 51 dashes, the 16-character caption and 52 dashes, 119
                            ' characters in all. Placed from column 14, it ends exactly at column
                            ' 132.
                            supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            ' The label is only placed into locLinha, not printed here. It
                            ' therefore shares the line with the group's first item, which is
                            ' printed at the bottom of the loop body.
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocCodigoVerba = "4"
                        Case "3"
                            ' For "3", the COM INCIDENCIA banner repeats only when the group does
                            ' not follow "4" directly. After "4", a blank line is printed instead,
                            ' so the banner appears once per block.
                            If LocCodigoVerba <> "4" Then
                                supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocCodigoVerba = "3"
                        Case "2"
                            ' Group "2" always opens with a blank line, setting the SEM INCIDENCIA
                            ' block apart from whatever came before.
                            ImprimeLinhaDetalhe(Space(132), "")
                            supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocCodigoVerba = "2"
                        Case "1"
                            ' Same rule as for "3": the SEM INCIDENCIA banner is printed again
                            ' only when "1" does not follow "2" directly.
                            If LocCodigoVerba <> "2" Then
                                supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocCodigoVerba = "1"

                    End Select
                End If
                ' A blank campo4 means the row has no proventos item, and nothing is placed on the
                ' left half. The descontos item below can still fill the right half of the same
                ' line.
                If Trim(locTotNivelAt(k).campo4) <> "" Then
                    'SubImpVerbNormal
                    supMontaLinha(locLinha, locTotNivelAt(k).campo1, 4, "D", 14)
                    ' campo5 goes into the single-character column at 19, under the R of the
                    ' header.
                    supMontaLinha(locLinha, locTotNivelAt(k).campo5, 1, "D", 19)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo3, 22, "E", 21)
                    If chkListarComplemento.Value = vbChecked Then
                        ' The complement is added and printed only when it parses as a number. It
                        ' is summed as stored, without the sign flip applied to campo4.
                        If IsNumeric6(locTotNivelAt(k).campo6) Then
                            TotalVantAT(1) += locTotNivelAt(k).campo6
                            TotalVantAT(2) += locTotNivelAt(k).campo6
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' Proventos are shown and summed as absolute values. A campo4 of "-150.00"
                    ' gives Val -150, so 150.00 is added to both the group (index 1) and section
                    ' (index 2) totals and printed. funFormataValor is applied before Format6 adds
                    ' the thousands mask.
                    If Val(locTotNivelAt(k).campo4) < 0 Then
                        TotalProvNivel(1) += (locTotNivelAt(k).campo4 * (-1))
                        TotalProvNivel(2) += (locTotNivelAt(k).campo4 * (-1))
                        supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo4 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    Else
                        TotalProvNivel(1) += locTotNivelAt(k).campo4
                        TotalProvNivel(2) += locTotNivelAt(k).campo4
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    End If

                End If
                If Mid(locTotNivelAt(k).campo9, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                End If
                ' The descontos half uses each proventos field's index plus 7: code campo8, flag
                ' campo12, description campo10, complement campo13, value campo11.
                If Trim(locTotNivelAt(k).campo11) <> "" Then
                    supMontaLinha(locLinha, locTotNivelAt(k).campo8, 4, "D", 76)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo12, 1, "D", 81)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo10, 22, "E", 83)
                    If chkListarComplemento.Value = vbChecked Then
                        ' The complement for descontos follows the same rule as for proventos:
                        ' only numeric values, summed without a sign change.
                        If IsNumeric6(locTotNivelAt(k).campo13) Then
                            TotalVDescAT(1) += locTotNivelAt(k).campo13
                            TotalVDescAT(2) += locTotNivelAt(k).campo13
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                    End If
                    ' A negative descontos value is negated before it is printed and summed, so
                    ' this column also holds positive amounts. For example, -35 becomes 35 in both
                    ' places.
                    If locTotNivelAt(k).campo11 < 0 Then
                        supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo11 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        TotalDescNivel(1) += (locTotNivelAt(k).campo11 * (-1))
                        TotalDescNivel(2) += (locTotNivelAt(k).campo11 * (-1))
                    Else
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        TotalDescNivel(1) += locTotNivelAt(k).campo11
                        TotalDescNivel(2) += locTotNivelAt(k).campo11
                    End If
                End If
                ' One printed line per row, holding both halves and any group label placed
                ' earlier.
                ImprimeLinhaDetalhe(locLinha, "")
            Next

            ' This closes the last group. The subtotal inside the loop only prints when a later
            ' row changes the group, so the final group needs this extra step.
            If TotalProvNivel(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                If chkListarComplemento.Value = vbChecked Then
                    supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                End If
                supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
            End If
            If TotalDescNivel(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                If chkListarComplemento.Value = vbChecked Then
                    supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
            End If
            If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                ImprimeLinhaDetalhe(Space(132), "")
                ImprimeLinhaDetalhe(locLinha, "")
            End If

            ' The index-1 totals are cleared after the final group. The section totals in index 2
            ' remain for the lines below.
            TotalProvNivel(1) = 0
            TotalDescNivel(1) = 0
            TotalVantAT(1) = 0
            TotalVDescAT(1) = 0
            'SubAcumTotNivel
            LocTotalGeralAt.campo1 = Val(LocTotalGeralAt.campo1) + locTabNiveis(Nivel).reglidos
            LocTotalGeralAt.campo2 = Val(LocTotalGeralAt.campo2) + TotalVantAT(2)
            LocTotalGeralAt.campo3 = Val(LocTotalGeralAt.campo3) + TotalProvNivel(2)
            LocTotalGeralAt.campo4 = Val(LocTotalGeralAt.campo4) + TotalVDescAT(2)
            LocTotalGeralAt.campo5 = Val(LocTotalGeralAt.campo5) + TotalDescNivel(2)
            ' A rule of 119 dashes from column 14, ending at column 132 above the section total.
            supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
            ImprimeLinhaDetalhe(locLinha, "")
            ' The label carries the reglidos count formatted with ###,##0, right-placed in a
            ' 42-wide field from column 1. The complement and value totals use the usual columns.
            supMontaLinha(locLinha, "TOTAL ATIVOS (" + Format6(locTabNiveis(Nivel).reglidos, "###,##0", 0, 0) + "):", 42, "D", 1)
            If chkListarComplemento.Value = vbChecked Then
                supMontaLinha(locLinha, Format6(TotalVantAT(2), "###,##0.00", 0, 0), 13, "D", 44)
                supMontaLinha(locLinha, Format6(TotalVDescAT(2), "###,##0.00", 0, 0), 13, "D", 106)
            End If
            supMontaLinha(locLinha, Format6(TotalProvNivel(2), "###,##0.00", 0, 0), 13, "D", 58)
            supMontaLinha(locLinha, Format6(TotalDescNivel(2), "###,##0.00", 0, 0), 13, "D", 120)
            ImprimeLinhaDetalhe(locLinha, "")
            ' The section totals are cleared because the ATIVOS(DEMITIDOS) and ATIVOS(GERAL)
            ' sections reuse these local arrays.
            TotalProvNivel(2) = 0
            TotalDescNivel(2) = 0
            TotalVantAT(2) = 0
            TotalVDescAT(2) = 0
            '********************************************************
            If chkFormadora.Value = vbChecked Then
                ' The optional formadoras listing from locTotNivelFAt uses the same column layout,
                ' but nothing is summed and no incidence groups are shown. A blank line precedes
                ' it.
                ImprimeLinhaDetalhe("", "")
                ' The label is placed without printing, so it shares the first formadoras line.
                supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                ' Like locTotNivelAt, this array is read from index 1 to its upper bound.
                For k = 1 To UBound6(locTotNivelFAt, 1)
                    'SubVerificaMudancaFORM
                    'SubImpVerbNormalFORM
                    If Trim(locTotNivelFAt(k).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo3, 22, "E", 21)

                        ' Here the complement is printed whenever it is numeric, whether or not
                        ' chkListarComplemento is checked.
                        If IsNumeric6(locTotNivelFAt(k).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If

                        ' Main values pass through funFormataValor only, without the Format6
                        ' thousands mask used in the main listing. Negatives are shown as
                        ' positive.
                        If Val(locTotNivelFAt(k).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo4 * (-1), 2), 13, "D", 58)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo4), 2), 13, "D", 58)
                        End If

                    End If
                    ' The descontos fields sit one index lower than in locTotNivelAt: code campo7,
                    ' flag campo11, description campo9, complement campo12, value campo10.
                    If Trim(locTotNivelFAt(k).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo7, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo11, 1, "E", 81)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo9, 22, "E", 83)

                        If IsNumeric6(locTotNivelFAt(k).campo12) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        If locTotNivelFAt(k).campo10 < 0 Then
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo10 * (-1), 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
                ' A full 132-dash rule closes the formadoras listing.
                supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            '**********************************
        End If
        '***** IMPRIME SEPARADOS - ATIVOS DEMITIDOS *****
        If (Not chkSepararDemitidos.Value) = 0 Then
            '*****************************************************************************
            'CHAMADA DAS VERBAS ATIVOS DEMITIDOS (FIXOS E VARIAVEIS) *
            '*****************************************************************************'
            'FUNÇÂO DE AGRUPAMENTO DOS REGISTROS DE ACORDO COM LOCLACCLASSNIVEL
            ClassificaArrayVerbaNivelD(Nivel)
            ' locTotNivelAt is read again after ClassificaArrayVerbaNivelD(Nivel). An upper bound
            ' of 0 skips this section and leaves LocFuncDemi at 0, which in turn skips the
            ' ATIVOS(GERAL) section.
            If UBound6(locTotNivelAt, 1) > 0 Then
                ' If the ATIVOS block printed nothing, this section can be the first one and
                ' starts without a form feed.
                If LocPrimVez Then
                    LocPrimVez = 0
                Else
                    ImprimeLinhaDetalhe(Chr6(12S), "")
                End If

                ' Marks that this section printed. -1 has every bit set, so the later And with the
                ' checkbox value reduces to that value.
                LocFuncDemi = -1
                ' Unlike the ATIVOS block, no Total heading with the Nivel name comes first.
                supMontaLinha(locLinha, "ATIVOS(DEMITIDOS)", 17, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
                supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                ' glbItemSelect is reset to six characters exactly as for the ATIVOS header.
                If chkListarComplemento.Value = vbChecked Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                ' The ATIVOS loop left LocCodigoVerba at its last group. Resetting it to "0" makes
                ' this section's first row open a fresh group.
                LocCodigoVerba = "0"
                '************************** IMPRIME FIXOS(4) E VARIAVEIS(3) AGRUPANDOOS **************
                For k = 1 To UBound6(locTotNivelAt, 1)
                    'SubVerificaMudanca
                    If (locTotNivelAt(k).campo7 > locTotNivelAt(k).campo14) Then
                        ' Group detection is the same as in the ATIVOS loop. LocTipoIncid1Ant may
                        ' still hold that loop's last group, but the "0" reset ensures the first
                        ' row replaces it.
                        If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo7
                        Else
                            If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                                LocTipoIncid1Ant = locTotNivelAt(k).campo14
                            End If
                        End If
                    Else
                        If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo14
                        Else
                            If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                                LocTipoIncid1Ant = locTotNivelAt(k).campo7
                            End If
                        End If
                    End If
                    ' On the first row the index-1 totals are already zero from the end of the
                    ' ATIVOS block, so only the first group's banner is printed.
                    If LocTipoIncid1Ant <> LocCodigoVerba Then
                        'SubImpValIncid
                        If TotalProvNivel(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                            supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
                            If chkListarComplemento.Value = vbChecked Then
                                supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        If TotalDescNivel(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                            If chkListarComplemento.Value = vbChecked Then
                                supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                        If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                            ImprimeLinhaDetalhe(Space(132), "")
                            ImprimeLinhaDetalhe(locLinha, "")
                        End If
                        TotalProvNivel(1) = 0
                        TotalDescNivel(1) = 0
                        TotalVantAT(1) = 0
                        TotalVDescAT(1) = 0
                        ' The four codes map to the same banners and FIXOS/VARIÁVEIS labels as in
                        ' the ATIVOS loop.
                        Select Case LocTipoIncid1Ant
                            Case "4"
                                supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocCodigoVerba = "4"
                            Case "3"
                                If LocCodigoVerba <> "4" Then
                                    supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocCodigoVerba = "3"
                            Case "2"
                                ' The blank line before SEM INCIDENCIA appears here too, even when
                                ' this is the section's first group.
                                ImprimeLinhaDetalhe(Space(132), "")
                                supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocCodigoVerba = "2"
                            Case "1"
                                ' The banner is skipped only when "1" directly follows "2" within
                                ' this section.
                                If LocCodigoVerba <> "2" Then
                                    supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocCodigoVerba = "1"

                        End Select
                    End If
                    ' The proventos half of the row is placed and summed exactly as in the ATIVOS
                    ' loop.
                    If Trim(locTotNivelAt(k).campo4) <> "" Then
                        'SubImpVerbNormal
                        supMontaLinha(locLinha, locTotNivelAt(k).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelAt(k).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelAt(k).campo3, 22, "E", 21)
                        If chkListarComplemento.Value = vbChecked Then
                            If IsNumeric6(locTotNivelAt(k).campo6) Then
                                TotalVantAT(1) += locTotNivelAt(k).campo6
                                TotalVantAT(2) += locTotNivelAt(k).campo6
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        ' A campo4 of "0" takes the Else branch and adds nothing to either total.
                        If Val(locTotNivelAt(k).campo4) < 0 Then
                            TotalProvNivel(1) += (locTotNivelAt(k).campo4 * (-1))
                            TotalProvNivel(2) += (locTotNivelAt(k).campo4 * (-1))
                            supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo4 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        Else
                            TotalProvNivel(1) += locTotNivelAt(k).campo4
                            TotalProvNivel(2) += locTotNivelAt(k).campo4
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        End If
                    End If
                    If Mid(locTotNivelAt(k).campo9, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    End If
                    ' The right half is filled from campo8 to campo13 with the same offsets of
                    ' plus 7.
                    If Trim(locTotNivelAt(k).campo11) <> "" Then
                        supMontaLinha(locLinha, locTotNivelAt(k).campo8, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelAt(k).campo12, 1, "D", 81)
                        supMontaLinha(locLinha, locTotNivelAt(k).campo10, 22, "E", 83)
                        If chkListarComplemento.Value = vbChecked Then
                            If IsNumeric6(locTotNivelAt(k).campo13) Then
                                TotalVDescAT(1) += locTotNivelAt(k).campo13
                                TotalVDescAT(2) += locTotNivelAt(k).campo13
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                        End If
                        ' Here the totals are updated before the value is placed, the reverse of
                        ' the ATIVOS loop. The result is the same because the two steps are
                        ' independent.
                        If locTotNivelAt(k).campo11 < 0 Then
                            TotalDescNivel(1) += (locTotNivelAt(k).campo11 * (-1))
                            TotalDescNivel(2) += (locTotNivelAt(k).campo11 * (-1))
                            supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo11 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        Else
                            TotalDescNivel(1) += locTotNivelAt(k).campo11
                            TotalDescNivel(2) += locTotNivelAt(k).campo11
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                    End If
                    ' Emits the combined line for this row.
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
                ' Closing subtotal for this section's last group.
                If TotalProvNivel(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                    If chkListarComplemento.Value = vbChecked Then
                        supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                    End If
                    supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
                End If
                If TotalDescNivel(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                    If chkListarComplemento.Value = vbChecked Then
                        supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                    End If
                    supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
                End If
                If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                    ImprimeLinhaDetalhe(Space(132), "")
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
                TotalProvNivel(1) = 0
                TotalDescNivel(1) = 0
                TotalVantAT(1) = 0
                TotalVDescAT(1) = 0
                'SubAcumTotNivel
                LocTotalGeralAt.campo1 = Val(LocTotalGeralAt.campo1) + locTabNiveis(Nivel).qtde1
                LocTotalGeralAt.campo2 = Val(LocTotalGeralAt.campo2) + TotalVantAT(2)
                LocTotalGeralAt.campo3 = Val(LocTotalGeralAt.campo3) + TotalProvNivel(2)
                LocTotalGeralAt.campo4 = Val(LocTotalGeralAt.campo4) + TotalVDescAT(2)
                LocTotalGeralAt.campo5 = Val(LocTotalGeralAt.campo5) + TotalDescNivel(2)
                ' Same 119-dash rule ending at column 132.
                supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
                ImprimeLinhaDetalhe(locLinha, "")
                ' The section total line is labelled with qtde1, in the same 42-wide field as
                ' TOTAL ATIVOS.
                supMontaLinha(locLinha, "TOTAL ATIVOS(DEMITIDOS) (" & Format6(locTabNiveis(Nivel).qtde1, "###,##0", 0, 0) & "):", 42, "D", 1)
                If chkListarComplemento.Value = vbChecked Then
                    supMontaLinha(locLinha, Format6(TotalVantAT(2), "###,##0.00", 0, 0), 13, "D", 44)
                    supMontaLinha(locLinha, Format6(TotalVDescAT(2), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(TotalProvNivel(2), "###,##0.00", 0, 0), 13, "D", 58)
                supMontaLinha(locLinha, Format6(TotalDescNivel(2), "###,##0.00", 0, 0), 13, "D", 120)
                ImprimeLinhaDetalhe(locLinha, "")
                ' Cleared so the ATIVOS(GERAL) totals count only its own rows.
                TotalProvNivel(2) = 0
                TotalDescNivel(2) = 0
                TotalVantAT(2) = 0
                TotalVDescAT(2) = 0
                '********************************************************
                If chkFormadora.Value = vbChecked Then
                    ' The formadoras listing repeats after this section when chkFormadora is
                    ' checked, with the same unsummed layout.
                    ImprimeLinhaDetalhe("", "")
                    supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                    ' Rows are read from index 1 to the upper bound that UBound6 reports for
                    ' locTotNivelFAt at this point.
                    For k = 1 To UBound6(locTotNivelFAt, 1)
                        'SubVerificaMudancaFORM
                        'SubImpVerbNormalFORM
                        If Trim(locTotNivelFAt(k).campo4) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo1, 4, "D", 14)
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo5, 1, "D", 19)
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo3, 22, "E", 21)

                            ' The complement is printed whenever it is numeric, as in the first
                            ' formadoras listing.
                            If IsNumeric6(locTotNivelFAt(k).campo6) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If

                            ' Absolute values are printed without the Format6 mask, as above.
                            If Val(locTotNivelFAt(k).campo4) < 0 Then
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo4 * (-1), 2), 13, "D", 58)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo4), 2), 13, "D", 58)
                            End If

                        End If
                        ' Right-hand fields use campo7, campo11, campo9, campo12 and campo10.
                        If Trim(locTotNivelFAt(k).campo10) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo7, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo11, 1, "E", 81)
                            supMontaLinha(locLinha, locTotNivelFAt(k).campo9, 22, "E", 83)

                            If IsNumeric6(locTotNivelFAt(k).campo12) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            ' A negative value is shown without its sign, as on the left half.
                            If locTotNivelFAt(k).campo10 < 0 Then
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo10 * (-1), 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    ' Closing 132-dash rule for this listing.
                    supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            End If

        End If
        ' Runs only after the ATIVOS(DEMITIDOS) section printed. Otherwise LocFuncDemi is 0 and
        ' the bitwise And gives zero.
        If chkSepararDemitidos.Value And LocFuncDemi Then
            '*** ATIVOS GERAL ***
            If LocPrimVez Then
                LocPrimVez = 0
            Else
                ImprimeLinhaDetalhe(Chr6(12S), "")
            End If
            'SubVariasVarGeral
            'SubClassificaGeral
            AcumulaTotalNivelGeral(Nivel)
            'SubAcumTotNivel
            ClassificaArrayVerbaNivel(Nivel)
            'FUNÇÂO DE AGRUPAMENTO DOS REGISTROS DE ACORDO COM LOCLACCLASSNIVEL
            supMontaLinha(locLinha, "ATIVOS(GERAL)    ", 17, "E", 1)
            ' The rows for this section come from AcumulaTotalNivelGeral followed by
            ' ClassificaArrayVerbaNivel, called in that order just above.
            ImprimeLinhaDetalhe(locLinha, "")
            supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
            supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' The same six-character glbItemSelect keeps this header aligned with the other two
            ' sections.
            If chkListarComplemento.Value = vbChecked Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If
            ' Same twin caption over the proventos and descontos halves.
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' Fresh group state for the combined listing.
            LocCodigoVerba = "0"
            '************************** IMPRIME FIXOS(4) E VARIAVEIS(3) AGRUPANDOOS **************
            For k = 1 To UBound6(locTotNivelAt, 1)
                'SubVerificaMudanca
                If (locTotNivelAt(k).campo7 > locTotNivelAt(k).campo14) Then
                    ' Group detection follows the same larger-code-first rule as the other two
                    ' loops.
                    If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                        LocTipoIncid1Ant = locTotNivelAt(k).campo7
                    Else
                        If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo14
                        End If
                    End If
                Else
                    ' The mirror branch applies when campo14 is not greater than campo7.
                    If (locTotNivelAt(k).campo14 <> LocCodigoVerba And locTotNivelAt(k).campo14 <> "") Or LocCodigoVerba = "0" Then
                        LocTipoIncid1Ant = locTotNivelAt(k).campo14
                    Else
                        If (locTotNivelAt(k).campo7 <> LocCodigoVerba And locTotNivelAt(k).campo7 <> "") Or LocCodigoVerba = "0" Then
                            LocTipoIncid1Ant = locTotNivelAt(k).campo7
                        End If
                    End If
                End If
                ' A change of group flushes positive subtotals and clears index 1 before the new
                ' banner.
                If LocTipoIncid1Ant <> LocCodigoVerba Then
                    'SubImpValIncid
                    If TotalProvNivel(1) > 0 Then
                        ' TOTAL: goes into column 21, with the value at 58 and the complement at
                        ' 44.
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                        supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
                        If chkListarComplemento.Value = vbChecked Then
                            supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' The descontos subtotal uses columns 83, 106 and 120.
                    If TotalDescNivel(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                        If chkListarComplemento.Value = vbChecked Then
                            supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
                    End If
                    If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                        ImprimeLinhaDetalhe(Space(132), "")
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If
                    ' Index-1 totals restart for the group that is about to begin.
                    TotalProvNivel(1) = 0
                    TotalDescNivel(1) = 0
                    TotalVantAT(1) = 0
                    TotalVDescAT(1) = 0
                    ' Same four-code banner scheme: "4"/"3" COM INCIDENCIA, "2"/"1" SEM
                    ' INCIDENCIA.
                    Select Case LocTipoIncid1Ant
                        Case "4"
                            supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocCodigoVerba = "4"
                        Case "3"
                            If LocCodigoVerba <> "4" Then
                                supMontaLinha(locLinha, String6(51, "-") + " COM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocCodigoVerba = "3"
                        Case "2"
                            ' Blank line ahead of the SEM INCIDENCIA banner.
                            ImprimeLinhaDetalhe(Space(132), "")
                            supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocCodigoVerba = "2"
                        Case "1"
                            ' The SEM INCIDENCIA banner repeats only when "1" does not directly
                            ' follow "2".
                            If LocCodigoVerba <> "2" Then
                                supMontaLinha(locLinha, String6(51, "-") + " SEM INCIDENCIA " + String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocCodigoVerba = "1"

                    End Select
                End If
                ' The proventos half is placed and summed as in the other loops.
                If Trim(locTotNivelAt(k).campo4) <> "" Then
                    'SubImpVerbNormal
                    supMontaLinha(locLinha, locTotNivelAt(k).campo1, 4, "D", 14)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo5, 1, "D", 19)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo3, 22, "E", 21)
                    ' The complement counts only when chkListarComplemento is checked and campo6
                    ' is numeric.
                    If chkListarComplemento.Value = vbChecked Then
                        If IsNumeric6(locTotNivelAt(k).campo6) Then
                            TotalVantAT(1) += locTotNivelAt(k).campo6
                            TotalVantAT(2) += locTotNivelAt(k).campo6
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' Val("-80.5") is -80.5, so 80.5 joins both the group and section totals.
                    If Val(locTotNivelAt(k).campo4) < 0 Then
                        TotalProvNivel(1) += (locTotNivelAt(k).campo4 * (-1))
                        TotalProvNivel(2) += (locTotNivelAt(k).campo4 * (-1))
                        supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo4 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    Else
                        TotalProvNivel(1) += locTotNivelAt(k).campo4
                        TotalProvNivel(2) += locTotNivelAt(k).campo4
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    End If
                End If
                If Mid(locTotNivelAt(k).campo9, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                End If
                ' Descontos half at the right-hand columns.
                If Trim(locTotNivelAt(k).campo11) <> "" Then
                    supMontaLinha(locLinha, locTotNivelAt(k).campo8, 4, "D", 76)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo12, 1, "D", 81)
                    supMontaLinha(locLinha, locTotNivelAt(k).campo10, 22, "E", 83)
                    If chkListarComplemento.Value = vbChecked Then
                        ' The descontos complement is summed only when it is numeric and the
                        ' complement column is listed.
                        If IsNumeric6(locTotNivelAt(k).campo13) Then
                            TotalVDescAT(1) += locTotNivelAt(k).campo13
                            TotalVDescAT(2) += locTotNivelAt(k).campo13
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                    End If
                    ' A negative descontos value is made positive before summing and printing.
                    If locTotNivelAt(k).campo11 < 0 Then
                        TotalDescNivel(1) += (locTotNivelAt(k).campo11 * (-1))
                        TotalDescNivel(2) += (locTotNivelAt(k).campo11 * (-1))
                        supMontaLinha(locLinha, Format6(funFormataValor(locTotNivelAt(k).campo11 * (-1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                    Else
                        TotalDescNivel(1) += locTotNivelAt(k).campo11
                        TotalDescNivel(2) += locTotNivelAt(k).campo11
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAt(k).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                    End If
                End If
                ' Emits the row line.
                ImprimeLinhaDetalhe(locLinha, "")
            Next
            ' Final subtotal for the last group of the combined listing.
            If TotalProvNivel(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                If chkListarComplemento.Value = vbChecked Then
                    supMontaLinha(locLinha, Format6(TotalVantAT(1), "###,##0.00", 0, 0), 13, "D", 44)
                End If
                supMontaLinha(locLinha, Format6(TotalProvNivel(1), "###,##0.00", 0, 0), 13, "D", 58)
            End If
            ' Descontos side of that closing subtotal.
            If TotalDescNivel(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                If chkListarComplemento.Value = vbChecked Then
                    supMontaLinha(locLinha, Format6(TotalVDescAT(1), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(TotalDescNivel(1), "###,##0.00", 0, 0), 13, "D", 120)
            End If
            If TotalProvNivel(1) > 0 Or TotalDescNivel(1) > 0 Then
                ImprimeLinhaDetalhe(Space(132), "")
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            ' Group totals cleared; the section totals in index 2 are still needed below.
            TotalProvNivel(1) = 0
            TotalDescNivel(1) = 0
            TotalVantAT(1) = 0
            TotalVDescAT(1) = 0
            ' No LocTotalGeralAt update follows in this section, so the grand totals keep only the
            ' ATIVOS and ATIVOS(DEMITIDOS) figures added earlier.
            supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
            ImprimeLinhaDetalhe(locLinha, "")
            ' The count is reglidos plus qtde1 for this Nivel. For example, 40 and 3 print as 43.
            supMontaLinha(locLinha, "TOTAL ATIVOS(GERAL) (" & Format6(locTabNiveis(Nivel).reglidos + locTabNiveis(Nivel).qtde1, "###,##0", 0, 0) & "):", 42, "D", 1)
            If chkListarComplemento.Value = vbChecked Then
                supMontaLinha(locLinha, Format6(TotalVantAT(2), "###,##0.00", 0, 0), 13, "D", 44)
                supMontaLinha(locLinha, Format6(TotalVDescAT(2), "###,##0.00", 0, 0), 13, "D", 106)
            End If
            ' Section totals at 58 and 120, as in the other two section lines.
            supMontaLinha(locLinha, Format6(TotalProvNivel(2), "###,##0.00", 0, 0), 13, "D", 58)
            supMontaLinha(locLinha, Format6(TotalDescNivel(2), "###,##0.00", 0, 0), 13, "D", 120)
            ImprimeLinhaDetalhe(locLinha, "")
            ' Section totals cleared before the optional formadoras listing and before the routine
            ' returns.
            TotalProvNivel(2) = 0
            TotalDescNivel(2) = 0
            TotalVantAT(2) = 0
            TotalVDescAT(2) = 0

            '********************************************************
            If chkFormadora.Value = vbChecked Then
                ' When chkFormadora is checked, a blank line precedes the third formadoras
                ' listing.
                ImprimeLinhaDetalhe("", "")
                supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                ' Each row may fill one or both halves, or neither if both value fields are blank.
                For k = 1 To UBound6(locTotNivelFAt, 1)
                    'SubVerificaMudancaFORM
                    'SubImpVerbNormalFORM
                    If Trim(locTotNivelFAt(k).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo3, 22, "E", 21)

                        ' The complement is printed when numeric, independent of
                        ' chkListarComplemento.
                        If IsNumeric6(locTotNivelFAt(k).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If

                        ' Value printed as an absolute amount through funFormataValor.
                        If Val(locTotNivelFAt(k).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo4 * (-1), 2), 13, "D", 58)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo4), 2), 13, "D", 58)
                        End If

                    End If
                    ' Right half from locTotNivelFAt's campo7, campo11, campo9, campo12 and
                    ' campo10.
                    If Trim(locTotNivelFAt(k).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo7, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo11, 1, "E", 81)
                        supMontaLinha(locLinha, locTotNivelFAt(k).campo9, 22, "E", 83)

                        If IsNumeric6(locTotNivelFAt(k).campo12) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAt(k).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        ' A negative descontos value is shown without its sign.
                        If locTotNivelFAt(k).campo10 < 0 Then
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFAt(k).campo10 * (-1), 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAt(k).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
                ' A 132-dash rule ends the formadoras listing and the routine's output for this
                ' Nivel.
                supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            '**********************************
        End If

    End Sub


End Class
