' Prints the pensioners' block of a report for one level on a 132-column line. Earnings go on the
' left half under PROVENTOS and deductions on the right half under DESCONTOS. The method makes up
' to three passes over the rows in locTotNivelPe: the ordinary pensioners, then a DEMITIDOS pass
' when chkSepararDemitidos is checked, and finally a GERAL pass that runs only if the DEMITIDOS
' pass printed something. Each pass builds text in the shared buffer locLinha with supMontaLinha
' and emits it with ImprimeLinhaDetalhe. Rows are grouped by the codes "4", "3", "2" and "1", with
' a subtotal per group and a section total. The first two passes also add their figures into
' LocTotalGeralPe, and the shared LocPrimVez decides whether a form feed starts each section.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Nivel is declared without a type, so it arrives as Object. It indexes locTabNiveis for the
    ''' caption name and the headcounts valor3 and valor4, and it is handed to the routines that
    ''' load and accumulate the rows. A Nivel of 0 still prints every section but skips the "Total
    ''' &lt;name&gt;" caption.
    ''' </summary>
    Private Sub ImprimirPensionistas(Nivel)

        ' Flag stays 0 unless the DEMITIDOS section actually prints. That section sets it to -1,
        ' and the later And test lets the GERAL section run only in that case.
        Dim i As Short, Flag As Short
        ' Holds the group code picked for the current row. If no branch of the selection assigns
        ' it, it keeps the previous row's value, so that row is treated as belonging to the same
        ' group.
        Dim LocNivel As String
        ' In all four totals arrays, element 1 is the running subtotal of the current group and
        ' element 2 is the total of the whole section. Element 0 is never read. The P arrays feed
        ' the PROVENTOS columns and the S arrays feed the DESCONTOS columns.
        Dim LocTotalRubNivP() As Double
        Dim LocTotalRubNivS() As Double
        ' The Compl arrays follow the same element-1 and element-2 split, but they only grow when
        ' chkListarComplemento is checked and the complement field is numeric.
        Dim LocTotalRubNivComplP() As Double
        Dim LocTotalRubNivComplS() As Double
        ' Code of the group whose banner or label was printed last. The value "0" is a sentinel
        ' meaning no group has been seen yet in the current section, and each section resets it
        ' before its loop.
        Dim LocFixoVarAnter As String

        Flag = 0
        LocNivel = ""
        LocFixoVarAnter = ""


        ' ReDim to upper bound 2 gives elements 0..2, so the indices 1 and 2 used below are in
        ' range. Both are set to zero explicitly before any accumulation.
        ReDim LocTotalRubNivP(2)
        ReDim LocTotalRubNivS(2)
        ReDim LocTotalRubNivComplP(2)
        ReDim LocTotalRubNivComplS(2)
        LocTotalRubNivP(1) = 0
        LocTotalRubNivS(1) = 0
        LocTotalRubNivComplP(1) = 0
        LocTotalRubNivComplS(1) = 0
        LocTotalRubNivP(2) = 0
        LocTotalRubNivS(2) = 0
        LocTotalRubNivComplP(2) = 0
        LocTotalRubNivComplS(2) = 0


        ' locTotNivelPe is read only after this call for the given Nivel, and the row count
        ' checked next comes from it.
        ClassificaArrayVerbaNivel(Nivel)

        ' Loops in this method start at index 1, so an upper bound of 0 means there are no rows to
        ' print. In that case the whole ordinary section, including its addition to
        ' LocTotalGeralPe, is skipped.
        If VB6ArrayMethods.UBound6(locTotNivelPe, 1) > 0 Then

            ' LocPrimVez is shared with the rest of the report. The first section printed anywhere
            ' clears it and starts on the current page; every later section is preceded by
            ' Chr(12), the form-feed character.
            If LocPrimVez Then
                LocPrimVez = 0
            Else
                ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(12S), "")
            End If

            ' Builds the level caption by padding with 38 dots and cutting to 38 characters. For
            ' example, a name "ADM" gives " Total ADM " (11 characters) followed by 27 dots. A
            ' longer name is simply truncated at 38.
            If Nivel > 0 Then
                supMontaLinha(locLinha, Strings.Left(" Total " & locTabNiveis(Nivel).nome & " " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            ' The label is padded to 23 characters, the same width as "PENSIONISTAS(DEMITIDOS)",
            ' so all three section titles occupy the same field.
            supMontaLinha(locLinha, "PENSIONISTAS           ", 23, "E", 1)
            ImprimeLinhaDetalhe(locLinha, "")

            ' Both 57-character captions go on one line. The left block starts at column 14 and
            ' the right at column 76, matching the column starts the detail rows use below. With
            ' width 57 the right block ends at column 132.
            supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
            supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' "Compl." and six spaces have the same length, so LocTipoValor lands at the same
            ' position in the column header whether or not the complement column is listed.
            ' glbItemSelect is a shared field, and it is overwritten here each time a section
            ' header is printed.
            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If
            ' The same column header text is placed over both halves, at columns 14 and 76,
            ' because each half has the same field layout: code, the one-character column,
            ' description, complement and value.
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' Resetting to the sentinel forces the first row to open a group and print its banner.
            ' On that first row the pending subtotals are still zero, so no TOTAL line comes out.
            LocFixoVarAnter = "0"
            For i = 1 To VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                ' Chooses the row's group from campo7 and campo14, trying the string-wise larger
                ' code first. A code is taken only if it is non-empty and differs from
                ' LocFixoVarAnter. Because And binds tighter than Or, the sentinel "0" makes the
                ' first branch tested win outright, even with an empty code. Example: campo7 "3",
                ' campo14 "4", previous "4": the larger code "4" matches the previous one, so it
                ' is skipped, and LocNivel becomes "3".
                If locTotNivelPe(i).campo7 > locTotNivelPe(i).campo14 Then
                    If locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo7
                    ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo14
                    End If
                ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                    LocNivel = locTotNivelPe(i).campo14
                ElseIf locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                    LocNivel = locTotNivelPe(i).campo7
                End If

                ' A new code means the previous group has ended. Its pending subtotal is flushed
                ' first, then element 1 is cleared, then the banner or label of the new group is
                ' set up, all before this row's values are written.
                If LocNivel <> LocFixoVarAnter Then


                    ' The closing group's subtotals share one line: "TOTAL:" under the PROVENTOS
                    ' description and the value at column 58 (complement at 44), and "TOTAL:"
                    ' under the DESCONTOS description with values at 106 and 120. A side whose
                    ' subtotal is zero or negative shows no TOTAL.
                    If LocTotalRubNivP(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)

                        If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                        End If
                    End If

                    If LocTotalRubNivS(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                        If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
                    End If
                    ' A blank 132-space line separates the last detail row from the subtotal. If
                    ' neither side has a positive subtotal, nothing is printed at all.
                    If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                        ImprimeLinhaDetalhe(Space(132), "")
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If

                    ' Only the group subtotals are cleared. Element 2 keeps growing until the
                    ' section total is printed.
                    LocTotalRubNivP(1) = 0
                    LocTotalRubNivS(1) = 0
                    LocTotalRubNivComplP(1) = 0
                    LocTotalRubNivComplS(1) = 0

                    ' Each banner is 51 dashes, a 16-character caption and 52 dashes, which makes
                    ' 119 characters. Placed at column 14, it ends exactly at column 132. A code
                    ' outside "1" to "4", such as an empty one, matches no case, so
                    ' LocFixoVarAnter is not updated and the next row tests for a change against
                    ' the old value.
                    Select Case LocNivel
                        Case "4"
                            supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")

                            ' The label is only written into locLinha, not printed here. It goes
                            ' out on the same line as this row's values when the row is printed at
                            ' the end of the iteration, occupying columns 1–13, which detail
                            ' fields never use.
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocFixoVarAnter = "4"

                        Case "3"
                            ' "3" right after "4" sits under the same COM INCIDENCIA banner, so
                            ' only a blank line separates the FIXOS and VARIÁVEIS groups. Reaching
                            ' "3" from any other code opens the banner again.
                            If LocFixoVarAnter <> "4" Then
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocFixoVarAnter = "3"
                        Case "2"
                            ' Code "2" always starts with a blank line and then the SEM INCIDENCIA
                            ' banner, whatever group came before it.
                            ImprimeLinhaDetalhe(Space(132), "")
                            supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")

                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocFixoVarAnter = "2"
                        Case "1"
                            ' As with "3" after "4": when "1" follows "2" the SEM INCIDENCIA
                            ' banner is already on the page, so only a blank line is printed.
                            If LocFixoVarAnter <> "2" Then
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocFixoVarAnter = "1"
                    End Select

                End If

                ' The PROVENTOS half is filled only when campo4 is not blank. The fields go as
                ' follows: code campo1 (4 characters) at column 14, campo5 (1 character) at column
                ' 19, description campo3 (22 characters) at column 21, complement at column 44,
                ' and value at column 58.
                If Trim(locTotNivelPe(i).campo4) <> "" Then
                    supMontaLinha(locLinha, locTotNivelPe(i).campo1, 4, "D", 14)
                    supMontaLinha(locLinha, locTotNivelPe(i).campo5, 1, "D", 19)
                    supMontaLinha(locLinha, locTotNivelPe(i).campo3, 22, "E", 21)

                    ' The complement column appears only when the checkbox is checked and campo6
                    ' is numeric. When shown, it is added to both the group subtotal and the
                    ' section total. A non-numeric campo6 leaves the column blank and the totals
                    ' untouched.
                    If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        If VB6Methods.IsNumeric6(locTotNivelPe(i).campo6) Then
                            LocTotalRubNivComplP(1) = LocTotalRubNivComplP(1) + locTotNivelPe(i).campo6
                            LocTotalRubNivComplP(2) = LocTotalRubNivComplP(2) + locTotNivelPe(i).campo6
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                        End If
                    End If

                    ' Negative values are flipped to positive before being added and printed, so
                    ' totals add magnitudes. For example, campo4 "-150" adds 150 to both elements
                    ' and prints as 150.00, the same as a plain 150 would.
                    If Val(locTotNivelPe(i).campo4) < 0 Then ' estorno/desconto
                        LocTotalRubNivP(1) = LocTotalRubNivP(1) + (locTotNivelPe(i).campo4 * -1)
                        LocTotalRubNivP(2) = LocTotalRubNivP(2) + (locTotNivelPe(i).campo4 * -1)
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo4 * -1, 2), "###,##0.00"), 13, "D", 58)
                    Else
                        LocTotalRubNivP(1) = LocTotalRubNivP(1) + locTotNivelPe(i).campo4
                        LocTotalRubNivP(2) = LocTotalRubNivP(2) + locTotNivelPe(i).campo4
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo4), 2), "###,##0.00"), 13, "D", 58)
                    End If
                End If

                If Mid(locTotNivelPe(i).campo9, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                Else
                    ' The DESCONTOS half mirrors the PROVENTOS half, starting at column 76. Code
                    ' campo8 is at 76, campo12 at 81, description campo10 at 83, complement
                    ' campo13 at 106, and value campo11 at 120. It is filled only when campo11 is
                    ' not blank.
                    If Trim(locTotNivelPe(i).campo11) <> "" Then
                        supMontaLinha(locLinha, locTotNivelPe(i).campo8, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo12, 1, "D", 81)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo10, 22, "E", 83)

                        If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            If VB6Methods.IsNumeric6(locTotNivelPe(i).campo13) Then
                                LocTotalRubNivComplS(1) = LocTotalRubNivComplS(1) + locTotNivelPe(i).campo13
                                LocTotalRubNivComplS(2) = LocTotalRubNivComplS(2) + locTotNivelPe(i).campo13
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo13), 2), "###,##0.00"), 13, "D", 106)
                            End If
                        End If

                        ' campo11 is compared with zero directly rather than through Val. A
                        ' negative amount is made positive in the same way as on the PROVENTOS
                        ' side, before it is added and printed.
                        If locTotNivelPe(i).campo11 < 0 Then ' estorno/desconto
                            LocTotalRubNivS(1) = LocTotalRubNivS(1) + (locTotNivelPe(i).campo11 * -1)
                            LocTotalRubNivS(2) = LocTotalRubNivS(2) + (locTotNivelPe(i).campo11 * -1)
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo11 * -1, 2), "###,##0.00"), 13, "D", 120)
                        Else
                            LocTotalRubNivS(1) = LocTotalRubNivS(1) + locTotNivelPe(i).campo11
                            LocTotalRubNivS(2) = LocTotalRubNivS(2) + locTotNivelPe(i).campo11
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo11), 2), "###,##0.00"), 13, "D", 120)
                        End If
                    End If
                End If

                ' One printed line per row carries both halves, plus any FIXOS or VARIÁVEIS label
                ' placed by the group change. If both halves were skipped, the line still goes
                ' out.
                ImprimeLinhaDetalhe(locLinha, "")


            Next

            ' Inside the loop a subtotal is flushed only when the group changes, so the last
            ' group's subtotal is printed here after the loop ends.
            If LocTotalRubNivP(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                End If
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)
            End If

            If LocTotalRubNivS(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                End If
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
            End If

            If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                ImprimeLinhaDetalhe(Space(132), "")
                ImprimeLinhaDetalhe(locLinha, "")
            End If

            ' Clearing element 1 here leaves only element 2 carrying the section figures into the
            ' total line below.
            LocTotalRubNivP(1) = 0
            LocTotalRubNivS(1) = 0
            LocTotalRubNivComplP(1) = 0
            LocTotalRubNivComplS(1) = 0


            ' LocTotalGeralPe accumulates across sections. campo1 takes the headcount valor3,
            ' campo2 and campo4 take the PROVENTOS and DESCONTOS complements, and campo3 and
            ' campo5 take the values. Val reads each stored figure back as a number before adding.
            ' For example, campo3 "1000" plus a section total of 250.5 gives 1250.5.
            LocTotalGeralPe.campo1 = Val(LocTotalGeralPe.campo1) + locTabNiveis(Nivel).valor3
            LocTotalGeralPe.campo2 = Val(LocTotalGeralPe.campo2) + LocTotalRubNivComplP(2)
            LocTotalGeralPe.campo3 = Val(LocTotalGeralPe.campo3) + LocTotalRubNivP(2)
            LocTotalGeralPe.campo4 = Val(LocTotalGeralPe.campo4) + LocTotalRubNivComplS(2)
            LocTotalGeralPe.campo5 = Val(LocTotalGeralPe.campo5) + LocTotalRubNivS(2)


            ' A 119-dash rule from column 14 to column 132 spans both halves above the section
            ' total.
            supMontaLinha(locLinha, VB6Methods.String6(119, "-"), 119, "E", 14)
            ImprimeLinhaDetalhe(locLinha, "")

            ' The caption, with the headcount formatted without decimals, is written in a
            ' 42-character field starting at column 1, so it ends before the complement column at
            ' 44. The totals use the same columns as the detail rows.
            supMontaLinha(locLinha, "TOTAL PENSIONISTAS (" & VB6Methods.Format6(locTabNiveis(Nivel).valor3, "###,##0") & "):", 42, "D", 1)
            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(2), "###,##0.00"), 13, "D", 44)
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(2), "###,##0.00"), 13, "D", 106)
            End If
            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(2), "###,##0.00"), 13, "D", 58)
            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(2), "###,##0.00"), 13, "D", 120)
            ImprimeLinhaDetalhe(locLinha, "")

            ' Element 2 is cleared because the same arrays are reused by the DEMITIDOS and GERAL
            ' sections that may follow.
            LocTotalRubNivP(2) = 0
            LocTotalRubNivS(2) = 0
            LocTotalRubNivComplP(2) = 0
            LocTotalRubNivComplS(2) = 0

            ' When chkFormadora is checked, rows from locTotNivelFPe are listed under the section.
            ' Their values are printed but never added to any subtotal, section total or
            ' LocTotalGeralPe.
            If chkFormadora.Value = VBRUN.CheckBoxConstants.vbChecked Then
                ' locLinha is emitted before the label is written, and the "FORMADORAS.:" label
                ' then shares the line with the first listed row, as the group labels do.
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                For i = 1 To VB6ArrayMethods.UBound6(locTotNivelFPe, 1)
                    ' The PROVENTOS half uses the same columns as the main rows. The complement at
                    ' column 44 is shown whenever campo6 is numeric, without checking
                    ' chkListarComplemento, and the value passes through funFormataValor only.
                    If Trim(locTotNivelFPe(i).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo3, 22, "E", 21)

                        If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo6) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                        End If

                        If Val(locTotNivelFPe(i).campo4) < 0 Then ' estorno/desconto
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo4 * -1, 2), 13, "D", 58)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo4), 2), 13, "D", 58)
                        End If
                    End If

                    ' In locTotNivelFPe the DESCONTOS fields sit one number lower than in
                    ' locTotNivelPe. Code campo7 is at 76, campo11 at 81, description campo9 at
                    ' 83, complement campo12 at 106, and value campo10 at 120.
                    If Trim(locTotNivelFPe(i).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo7, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo11, 1, "E", 81)
                        supMontaLinha(locLinha, locTotNivelFPe(i).campo9, 22, "E", 83)

                        If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo12) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo12), 2), "###,##0.00"), 13, "D", 106)
                        End If

                        ' Negative DESCONTOS values are printed as positive, as in the main
                        ' listing.
                        If locTotNivelFPe(i).campo10 < 0 Then ' estorno/desconto
                            supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo10 * -1, 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
                ' A full 132-dash rule from column 1 closes the FORMADORAS listing.
                supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
            End If


        End If

        ' The DEMITIDOS pass reloads locTotNivelPe through ClassificaArrayVerbaNivelD and prints
        ' it with the same layout as the ordinary pass. It has no level caption, and its headcount
        ' comes from valor4.
        If chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ClassificaArrayVerbaNivelD(Nivel)

            ' If this reload yields no rows, the section is skipped and Flag stays 0, which also
            ' suppresses the GERAL section.
            If VB6ArrayMethods.UBound6(locTotNivelPe, 1) > 0 Then
                If LocPrimVez Then
                    LocPrimVez = 0
                Else
                    ' The same LocPrimVez rule applies here: a form feed comes before this section
                    ' unless nothing has been printed yet.
                    ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(12S), "")
                End If

                ' -1 has every bit set, so the And test on the checkbox value later evaluates as
                ' true.
                Flag = -1

                ' The title has the same 23-character width as the other two section titles.
                supMontaLinha(locLinha, "PENSIONISTAS(DEMITIDOS)", 23, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")

                supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
                supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                ' The header is rebuilt exactly as in the ordinary section, including the
                ' reassignment of glbItemSelect.
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                ' The sentinel is reset so the first DEMITIDOS row opens its group with a banner.
                ' LocNivel still holds the last value from the previous pass, but the sentinel
                ' guarantees it is overwritten.
                LocFixoVarAnter = "0"
                ' This loop repeats the ordinary section's group selection, flush, banner and
                ' column logic step for step. A change to the layout or grouping has to be made in
                ' all three passes to keep the sections aligned.
                For i = 1 To VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                    If locTotNivelPe(i).campo7 > locTotNivelPe(i).campo14 Then
                        If locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                            LocNivel = locTotNivelPe(i).campo7
                        ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                            LocNivel = locTotNivelPe(i).campo14
                        End If
                    ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo14
                    ElseIf locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo7
                    End If

                    If LocNivel <> LocFixoVarAnter Then


                        ' The PROVENTOS subtotal is written before its complement here, the
                        ' reverse of the ordinary pass. Both go to fixed columns (58 and 44), so
                        ' the order does not change the printed line.
                        If LocTotalRubNivP(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)
                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                            End If

                        End If

                        If LocTotalRubNivS(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                            End If
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
                        End If
                        If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                            ImprimeLinhaDetalhe(Space(132), "")
                            ImprimeLinhaDetalhe(locLinha, "")
                        End If

                        LocTotalRubNivP(1) = 0
                        LocTotalRubNivS(1) = 0
                        LocTotalRubNivComplP(1) = 0
                        LocTotalRubNivComplS(1) = 0

                        Select Case LocNivel
                            Case "4"
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")

                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocFixoVarAnter = "4"
                            Case "3"
                                If LocFixoVarAnter <> "4" Then
                                    supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocFixoVarAnter = "3"
                            Case "2"
                                ImprimeLinhaDetalhe(Space(132), "")
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")

                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocFixoVarAnter = "2"
                            Case "1"
                                If LocFixoVarAnter <> "2" Then
                                    supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocFixoVarAnter = "1"
                        End Select

                    End If

                    ' Same PROVENTOS fields, columns and complement rules as in the ordinary pass.
                    If Trim(locTotNivelPe(i).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelPe(i).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo3, 22, "E", 21)

                        If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            If VB6Methods.IsNumeric6(locTotNivelPe(i).campo6) Then
                                LocTotalRubNivComplP(1) = LocTotalRubNivComplP(1) + locTotNivelPe(i).campo6
                                LocTotalRubNivComplP(2) = LocTotalRubNivComplP(2) + locTotNivelPe(i).campo6
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                            End If
                        End If

                        ' As before, a negative campo4 is added and printed as its magnitude.
                        If Val(locTotNivelPe(i).campo4) < 0 Then ' estorno/desconto
                            LocTotalRubNivP(1) = LocTotalRubNivP(1) + (locTotNivelPe(i).campo4 * -1)
                            LocTotalRubNivP(2) = LocTotalRubNivP(2) + (locTotNivelPe(i).campo4 * -1)
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo4 * -1, 2), "###,##0.00"), 13, "D", 58)
                        Else
                            LocTotalRubNivP(1) = LocTotalRubNivP(1) + locTotNivelPe(i).campo4
                            LocTotalRubNivP(2) = LocTotalRubNivP(2) + locTotNivelPe(i).campo4
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo4), 2), "###,##0.00"), 13, "D", 58)
                        End If
                    End If

                    If Mid(locTotNivelPe(i).campo9, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    Else
                        ' Same DESCONTOS fields and columns as in the ordinary pass.
                        If Trim(locTotNivelPe(i).campo11) <> "" Then
                            supMontaLinha(locLinha, locTotNivelPe(i).campo8, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelPe(i).campo12, 1, "D", 81)
                            supMontaLinha(locLinha, locTotNivelPe(i).campo10, 22, "E", 83)

                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                If VB6Methods.IsNumeric6(locTotNivelPe(i).campo13) Then
                                    LocTotalRubNivComplS(1) = LocTotalRubNivComplS(1) + locTotNivelPe(i).campo13
                                    LocTotalRubNivComplS(2) = LocTotalRubNivComplS(2) + locTotNivelPe(i).campo13
                                    supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo13), 2), "###,##0.00"), 13, "D", 106)
                                End If
                            End If

                            If locTotNivelPe(i).campo11 < 0 Then ' estorno/desconto
                                LocTotalRubNivS(1) = LocTotalRubNivS(1) + (locTotNivelPe(i).campo11 * -1)
                                LocTotalRubNivS(2) = LocTotalRubNivS(2) + (locTotNivelPe(i).campo11 * -1)
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo11 * -1, 2), "###,##0.00"), 13, "D", 120)
                            Else
                                LocTotalRubNivS(1) = LocTotalRubNivS(1) + locTotNivelPe(i).campo11
                                LocTotalRubNivS(2) = LocTotalRubNivS(2) + locTotNivelPe(i).campo11
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo11), 2), "###,##0.00"), 13, "D", 120)
                            End If
                        End If
                    End If

                    ImprimeLinhaDetalhe(locLinha, "")

                Next

                ' The last group's subtotal is flushed after the loop, for the same reason as in
                ' the ordinary pass.
                If LocTotalRubNivP(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                    If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                    End If
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)
                End If

                If LocTotalRubNivS(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                    If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                    End If
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
                End If

                If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                    ImprimeLinhaDetalhe(Space(132), "")
                    ImprimeLinhaDetalhe(locLinha, "")
                End If

                LocTotalRubNivP(1) = 0
                LocTotalRubNivS(1) = 0
                LocTotalRubNivComplP(1) = 0
                LocTotalRubNivComplS(1) = 0


                ' The DEMITIDOS headcount valor4 and this pass's element-2 totals are added into
                ' LocTotalGeralPe, on top of what the ordinary pass added.
                LocTotalGeralPe.campo1 = Val(LocTotalGeralPe.campo1) + locTabNiveis(Nivel).valor4
                LocTotalGeralPe.campo2 = Val(LocTotalGeralPe.campo2) + LocTotalRubNivComplP(2)
                LocTotalGeralPe.campo3 = Val(LocTotalGeralPe.campo3) + LocTotalRubNivP(2)
                LocTotalGeralPe.campo4 = Val(LocTotalGeralPe.campo4) + LocTotalRubNivComplS(2)
                LocTotalGeralPe.campo5 = Val(LocTotalGeralPe.campo5) + LocTotalRubNivS(2)


                supMontaLinha(locLinha, VB6Methods.String6(119, "-"), 119, "E", 14)
                ImprimeLinhaDetalhe(locLinha, "")

                ' The caption shows valor4 as the headcount, in the same 42-character field
                ' starting at column 1.
                supMontaLinha(locLinha, "TOTAL PENSIONISTAS(DEMITIDOS) (" & VB6Methods.Format6(locTabNiveis(Nivel).valor4, "###,##0") & "):", 42, "D", 1)
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(2), "###,##0.00"), 13, "D", 44)
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(2), "###,##0.00"), 13, "D", 106)
                End If

                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(2), "###,##0.00"), 13, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(2), "###,##0.00"), 13, "D", 120)
                ImprimeLinhaDetalhe(locLinha, "")

                ' Cleared again so the GERAL pass starts its totals from zero.
                LocTotalRubNivP(2) = 0
                LocTotalRubNivS(2) = 0
                LocTotalRubNivComplP(2) = 0
                LocTotalRubNivComplS(2) = 0

                ' The FORMADORAS listing repeats the ordinary pass's output from locTotNivelFPe,
                ' again without touching any totals.
                If chkFormadora.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                    For i = 1 To VB6ArrayMethods.UBound6(locTotNivelFPe, 1)
                        If Trim(locTotNivelFPe(i).campo4) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo1, 4, "D", 14)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo5, 1, "D", 19)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo3, 22, "E", 21)

                            If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo6) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                            End If

                            If Val(locTotNivelFPe(i).campo4) < 0 Then ' estorno/desconto
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo4 * -1, 2), 13, "D", 58)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo4), 2), 13, "D", 58)
                            End If
                        End If

                        If Trim(locTotNivelFPe(i).campo10) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo7, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo11, 1, "E", 81)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo9, 22, "E", 83)

                            If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo12) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo12), 2), "###,##0.00"), 13, "D", 106)
                            End If

                            If locTotNivelFPe(i).campo10 < 0 Then ' estorno/desconto
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo10 * -1, 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    ' The closing 132-dash rule ends the DEMITIDOS FORMADORAS listing.
                    supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "E", 1)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            End If

            ' And works bitwise on the two numbers here. A checked box (1) And Flag -1 gives 1, so
            ' the branch runs, while Flag 0 gives 0 and skips it. Since this sits inside the
            ' branch already taken for a checked box, Flag alone decides.
            If chkSepararDemitidos.Value And Flag Then

                ' The form-feed rule applies once more before the GERAL section.
                If LocPrimVez Then
                    LocPrimVez = 0
                Else
                    ImprimeLinhaDetalhe(VB6VariantMethods.Chr6(12S), "")
                End If

                ' AcumulaTotalNivelGeral is called first and then locTotNivelPe is reloaded with
                ' ClassificaArrayVerbaNivel. The GERAL loop reads the array only after both calls.
                AcumulaTotalNivelGeral(Nivel)
                ClassificaArrayVerbaNivel(Nivel)

                ' Padded to 23 characters to match the other section titles.
                supMontaLinha(locLinha, "PENSIONISTAS(GERAL)    ", 23, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")

                supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
                supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                LocFixoVarAnter = "0"
                ' Unlike the first two passes, this one does not check for rows first. With an
                ' upper bound of 0 the loop body does not run, and only the headers and a zero
                ' total line are printed.
                For i = 1 To VB6ArrayMethods.UBound6(locTotNivelPe, 1)
                    If locTotNivelPe(i).campo7 > locTotNivelPe(i).campo14 Then
                        If locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                            LocNivel = locTotNivelPe(i).campo7
                        ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                            LocNivel = locTotNivelPe(i).campo14
                        End If
                    ElseIf locTotNivelPe(i).campo14 <> LocFixoVarAnter And locTotNivelPe(i).campo14 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo14
                    ElseIf locTotNivelPe(i).campo7 <> LocFixoVarAnter And locTotNivelPe(i).campo7 <> "" Or LocFixoVarAnter = "0" Then
                        LocNivel = locTotNivelPe(i).campo7
                    End If

                    ' The same group-change flush and banner logic as the earlier passes. The
                    ' subtotal order within the line again does not matter because each value has
                    ' its own column.
                    If LocNivel <> LocFixoVarAnter Then


                        If LocTotalRubNivP(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)
                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                            End If

                        End If

                        If LocTotalRubNivS(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                            End If
                            supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
                        End If
                        If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                            ImprimeLinhaDetalhe(Space(132), "")
                            ImprimeLinhaDetalhe(locLinha, "")
                        End If

                        LocTotalRubNivP(1) = 0
                        LocTotalRubNivS(1) = 0
                        LocTotalRubNivComplP(1) = 0
                        LocTotalRubNivComplS(1) = 0

                        Select Case LocNivel
                            Case "4"
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")

                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocFixoVarAnter = "4"
                            Case "3"
                                If LocFixoVarAnter <> "4" Then
                                    supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " COM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocFixoVarAnter = "3"
                            Case "2"
                                ImprimeLinhaDetalhe(Space(132), "")
                                supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")

                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocFixoVarAnter = "2"
                            Case "1"
                                If LocFixoVarAnter <> "2" Then
                                    supMontaLinha(locLinha, VB6Methods.String6(51, "-") & " SEM INCIDENCIA " & VB6Methods.String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocFixoVarAnter = "1"
                        End Select

                    End If

                    ' Same PROVENTOS fields, columns, complement rule and sign flip as in the
                    ' ordinary pass.
                    If Trim(locTotNivelPe(i).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelPe(i).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelPe(i).campo3, 22, "E", 21)

                        If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            If VB6Methods.IsNumeric6(locTotNivelPe(i).campo6) Then
                                LocTotalRubNivComplP(1) = LocTotalRubNivComplP(1) + locTotNivelPe(i).campo6
                                LocTotalRubNivComplP(2) = LocTotalRubNivComplP(2) + locTotNivelPe(i).campo6
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                            End If
                        End If

                        If Val(locTotNivelPe(i).campo4) < 0 Then ' estorno/desconto
                            LocTotalRubNivP(1) = LocTotalRubNivP(1) + (locTotNivelPe(i).campo4 * -1)
                            LocTotalRubNivP(2) = LocTotalRubNivP(2) + (locTotNivelPe(i).campo4 * -1)
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo4 * -1, 2), "###,##0.00"), 13, "D", 58)
                        Else
                            LocTotalRubNivP(1) = LocTotalRubNivP(1) + locTotNivelPe(i).campo4
                            LocTotalRubNivP(2) = LocTotalRubNivP(2) + locTotNivelPe(i).campo4
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo4), 2), "###,##0.00"), 13, "D", 58)
                        End If
                    End If

                    If Mid(locTotNivelPe(i).campo9, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    Else
                        ' Same DESCONTOS fields and rules as in the ordinary pass.
                        If Trim(locTotNivelPe(i).campo11) <> "" Then
                            supMontaLinha(locLinha, locTotNivelPe(i).campo8, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelPe(i).campo12, 1, "D", 81)
                            supMontaLinha(locLinha, locTotNivelPe(i).campo10, 22, "E", 83)

                            If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                If VB6Methods.IsNumeric6(locTotNivelPe(i).campo13) Then
                                    LocTotalRubNivComplS(1) = LocTotalRubNivComplS(1) + locTotNivelPe(i).campo13
                                    LocTotalRubNivComplS(2) = LocTotalRubNivComplS(2) + locTotNivelPe(i).campo13
                                    supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo13), 2), "###,##0.00"), 13, "D", 106)
                                End If
                            End If

                            If locTotNivelPe(i).campo11 < 0 Then ' estorno/desconto
                                LocTotalRubNivS(1) = LocTotalRubNivS(1) + (locTotNivelPe(i).campo11 * -1)
                                LocTotalRubNivS(2) = LocTotalRubNivS(2) + (locTotNivelPe(i).campo11 * -1)
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locTotNivelPe(i).campo11 * -1, 2), "###,##0.00"), 13, "D", 120)
                            Else
                                LocTotalRubNivS(1) = LocTotalRubNivS(1) + locTotNivelPe(i).campo11
                                LocTotalRubNivS(2) = LocTotalRubNivS(2) + locTotNivelPe(i).campo11
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelPe(i).campo11), 2), "###,##0.00"), 13, "D", 120)
                            End If

                        End If
                    End If

                    ImprimeLinhaDetalhe(locLinha, "")

                Next

                ' The final group subtotal is flushed after the loop, as in the other passes.
                If LocTotalRubNivP(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                    If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(1), "###,##0.00"), 13, "D", 44)
                    End If
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(1), "###,##0.00"), 13, "D", 58)
                End If

                If LocTotalRubNivS(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                    If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(1), "###,##0.00"), 13, "D", 106)
                    End If
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(1), "###,##0.00"), 13, "D", 120)
                End If

                If LocTotalRubNivP(1) > 0 Or LocTotalRubNivS(1) > 0 Then
                    ImprimeLinhaDetalhe(Space(132), "")
                    ImprimeLinhaDetalhe(locLinha, "")
                End If

                LocTotalRubNivP(1) = 0
                LocTotalRubNivS(1) = 0
                LocTotalRubNivComplP(1) = 0
                LocTotalRubNivComplS(1) = 0


                ' This pass does not add anything to LocTotalGeralPe. The ordinary and DEMITIDOS
                ' passes have already added their figures there once each.
                supMontaLinha(locLinha, VB6Methods.String6(119, "-"), 119, "E", 14)
                ImprimeLinhaDetalhe(locLinha, "")

                ' The headcount is the sum of both earlier counts. For example, valor3 of 12 and
                ' valor4 of 3 print as "(15)".
                supMontaLinha(locLinha, "TOTAL PENSIONISTAS(GERAL) (" & VB6Methods.Format6(locTabNiveis(Nivel).valor3 + locTabNiveis(Nivel).valor4, "###,##0") & "):", 42, "D", 1)
                If chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplP(2), "###,##0.00"), 13, "D", 44)
                    supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivComplS(2), "###,##0.00"), 13, "D", 106)
                End If

                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivP(2), "###,##0.00"), 13, "D", 58)
                supMontaLinha(locLinha, VB6Methods.Format6(LocTotalRubNivS(2), "###,##0.00"), 13, "D", 120)
                ImprimeLinhaDetalhe(locLinha, "")

                ' Element 2 is cleared after the GERAL total line, leaving all four arrays at zero
                ' when the method ends.
                LocTotalRubNivP(2) = 0
                LocTotalRubNivS(2) = 0
                LocTotalRubNivComplP(2) = 0
                LocTotalRubNivComplS(2) = 0

                ' The FORMADORAS listing runs a third time under the GERAL section, printed
                ' exactly as in the two earlier passes and excluded from all totals.
                If chkFormadora.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                    For i = 1 To VB6ArrayMethods.UBound6(locTotNivelFPe, 1)
                        If Trim(locTotNivelFPe(i).campo4) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo1, 4, "D", 14)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo5, 1, "D", 19)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo3, 22, "E", 21)

                            If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo6) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo6), 2), "###,##0.00"), 13, "D", 44)
                            End If

                            If Val(locTotNivelFPe(i).campo4) < 0 Then ' estorno/desconto
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo4 * -1, 2), 13, "D", 58)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo4), 2), 13, "D", 58)
                            End If
                        End If

                        If Trim(locTotNivelFPe(i).campo10) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo7, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo11, 1, "E", 81)
                            supMontaLinha(locLinha, locTotNivelFPe(i).campo9, 22, "E", 83)

                            If VB6Methods.IsNumeric6(locTotNivelFPe(i).campo12) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelFPe(i).campo12), 2), "###,##0.00"), 13, "D", 106)
                            End If

                            If locTotNivelFPe(i).campo10 < 0 Then ' estorno/desconto
                                supMontaLinha(locLinha, funFormataValor(locTotNivelFPe(i).campo10 * -1, 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFPe(i).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    ' The final full-width rule closes the GERAL FORMADORAS listing and the
                    ' pensioners' block.
                    supMontaLinha(locLinha, VB6Methods.String6(132, "-"), 132, "E", 1)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            End If
        End If

    End Sub

End Class
