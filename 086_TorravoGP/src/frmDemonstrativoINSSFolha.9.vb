' Prints the APOSENTADOS part of the INSS statement for one report level as fixed-width lines of
' 132 columns, each sent to ImprimeLinhaDetalhe. ImprimirAposentados prints up to three sections
' from shared form arrays. The main section is listed after ClassificaArrayVerbaNivel, the
' DEMITIDOS section after ClassificaArrayVerbaNivelD, and the GERAL section after
' AcumulaTotalNivelGeral and a second ClassificaArrayVerbaNivel. Each section walks locTotNivelAp
' and opens a banner and label whenever the verba group code changes. It prints provento and
' desconto entries side by side on one line, then closes with group subtotals and a section total.
' The first two sections add their totals into the shared LocTotalGeralAp, and the shared
' LocPrimVez decides whether a section starts with a form feed.
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Nivel indexes locTabNiveis for the title and for the counts valor1 and valor2, and it is
    ''' passed to each array builder. A Nivel of 0 prints no " Total" title line. The method reads
    ''' and writes shared form state: locLinha as the line buffer, LocPrimVez, LocTotalGeralAp and
    ''' glbItemSelect.
    ''' </summary>
    Private Sub ImprimirAposentados(ByVal Nivel As Object)
        ' Loop index over locTotNivelAp and locTotNivelFAp, which are walked from 1 up to UBound6,
        ' so element 0 is never printed.
        Dim LocRef As Short
        ' Code of the verba group currently open. "0" marks that no group has been opened yet in
        ' the current section, and each section resets it to "0" before its loop.
        Dim LocVerba As String = ""
        ' Candidate group code taken from the current row. When neither branch of the selection
        ' below matches, it keeps the previous row's value, so no group change is seen for that
        ' row.
        Dim LocVerbaAnterior As String = ""
        Dim LocValorN() As Double
        Dim LocValorF() As Double
        Dim LocValorCompN() As Double
        Dim LocValorCompF() As Double
        ' Stays 0 unless the DEMITIDOS section actually printed rows; it is then set to True,
        ' which is stored as -1 in this Short. The GERAL section runs only when it is nonzero.
        Dim LocDis As Short
        ' Each array has slots 0 to 2. Slot 1 is the running subtotal of the current verba group
        ' and slot 2 is the total of the whole section; slot 0 is not used. The N arrays feed the
        ' provento columns and the F arrays feed the desconto columns; the Comp arrays feed the
        ' complement columns.
        ReDim LocValorN(2)
        ReDim LocValorF(2)
        ReDim LocValorCompN(2)
        ReDim LocValorCompF(2)
        ' All four accumulators start at zero, so the first group change in the first loop prints
        ' no subtotal line.
        LocValorN(1) = 0
        LocValorF(1) = 0
        LocValorCompN(1) = 0
        LocValorCompF(1) = 0
        LocValorN(2) = 0
        LocValorF(2) = 0
        LocValorCompN(2) = 0
        LocValorCompF(2) = 0
        ' Every read of locTotNivelAp in the first section follows this call, so the section lists
        ' whatever this call leaves in that array for Nivel.
        ClassificaArrayVerbaNivel(Nivel)
        ' When the array has no entries (UBound6 of 0), the whole first section is skipped,
        ' including its header, total line and formadoras list. Nothing is added to
        ' LocTotalGeralAp for it.
        If UBound6(locTotNivelAp, 1) > 0 Then
            ' LocPrimVez is shared with the rest of the form. The first section printed while it
            ' is nonzero clears it and starts on the current page; every later section begins with
            ' a form feed.
            If LocPrimVez <> 0 Then
                LocPrimVez = 0
            Else
                ' Character 12 is the ASCII form feed, sent as its own line to start a new page.
                ImprimeLinhaDetalhe(Chr6(CShort(12)), "")
            End If
            If Nivel > 0 Then
                ' The title is padded with dots and then cut to 38 characters. For a level named
                ' "Setor", " Total Setor " is 13 characters, so 25 of the 38 dots survive the
                ' Left.
                supMontaLinha(locLinha, Strings.Left(" Total " & locTabNiveis(Nivel).nome & " " & String6(38, "."), 38), 38, "E", 2)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            supMontaLinha(locLinha, "APOSENTADOS           ", 22, "E", 1)
            ImprimeLinhaDetalhe(locLinha, "")
            ' The provento half of the report sits at position 14 and the desconto half at 76. The
            ' same offsets are reused below for codes, descriptions and amounts, so both halves
            ' line up under these banners.
            supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
            supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' Both values are six characters long, so the column heading keeps the same width
            ' whether or not the complement column is listed.
            If chkListarComplemento.Value = 1 Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If
            ' The same heading text is placed over both halves. LocTipoValor is appended so the
            ' amount column carries its caption.
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
            supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            ' Resets the open group so the first row always counts as a group change.
            LocVerba = "0"
            ' Each array entry becomes one printed line, carrying a provento entry, a desconto
            ' entry, or both.
            For LocRef = 1 To UBound6(locTotNivelAp, 1)
                ' ATENÇÃO : QD CODIGOS DIFERENTES NO PROVENTO E DESCONTO
                If locTotNivelAp(LocRef).campo7 > locTotNivelAp(LocRef).campo14 Then
                    ' The row's group is taken from the larger of its provento code (campo7) and
                    ' desconto code (campo14), skipping blanks and the code already open. For
                    ' example, with "4" open, a row with campo7 "" and campo14 "4" matches neither
                    ' branch and stays in group 4. A row with campo7 "3" and campo14 "4" falls to
                    ' the ElseIf and yields "3".
                    If (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                        LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                    ElseIf (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                        LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                    End If
                Else
                    If (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                        LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                    ElseIf (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                        LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                    End If
                End If
                ' A new group closes the previous one. Its subtotal line is printed before the new
                ' banner or label is placed.
                If (LocVerbaAnterior <> LocVerba) Then
                    ' The provento subtotal goes at the description and amount positions of the
                    ' left half. It is skipped when the group summed to zero, so a group with only
                    ' descontos shows no provento total.
                    If LocValorN(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                        supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
                        If chkListarComplemento.Value = 1 Then
                            supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' Same for the desconto half, using the right-hand positions 83, 106 and 120.
                    If LocValorF(1) > 0 Then
                        supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                        If chkListarComplemento.Value = 1 Then
                            supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
                    End If
                    ' The subtotal line is preceded by a blank line of 132 spaces and is printed
                    ' only when at least one side had an amount.
                    If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                        ImprimeLinhaDetalhe(Space(132), "")
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If
                    ' Only the group slots are cleared; slot 2 keeps growing until the section
                    ' total is printed.
                    LocValorN(1) = 0
                    LocValorF(1) = 0
                    LocValorCompN(1) = 0
                    LocValorCompF(1) = 0
                    ' Codes "4" and "3" fall under the COM INCIDENCIA banner and codes "2" and "1"
                    ' under SEM INCIDENCIA. In each pair, the higher code is labelled FIXOS and
                    ' the lower code VARIÁVEIS. Any other code prints nothing and leaves LocVerba
                    ' unchanged.
                    Select Case LocVerbaAnterior
                        Case "4"
                            ' 51 dashes, the 16-character " COM INCIDENCIA " and 52 dashes give
                            ' exactly the 119 characters of width requested.
                            supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            ' The label is placed into locLinha but not printed here; it goes out
                            ' together with the first detail line of the group.
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocVerba = "4"
                        Case "3"
                            ' When group "3" directly follows group "4", the banner is already on
                            ' the page, so only a blank line separates FIXOS from VARIÁVEIS. Any
                            ' other predecessor prints the banner again.
                            If LocVerba <> "4" Then
                                supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocVerba = "3"
                        Case "2"
                            ' Unlike "4", group "2" always prints a blank line first, separating
                            ' the SEM INCIDENCIA block from whatever came before.
                            ImprimeLinhaDetalhe(Space(132), "")
                            supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                            ImprimeLinhaDetalhe(locLinha, "")
                            supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                            LocVerba = "2"
                        Case "1"
                            ' As with "3" after "4", group "1" reuses the SEM INCIDENCIA banner
                            ' when it directly follows group "2".
                            If LocVerba <> "2" Then
                                supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                            Else
                                ImprimeLinhaDetalhe(Space(132), "")
                            End If
                            supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                            LocVerba = "1"
                    End Select
                End If
                ' The provento half is filled only when its amount field (campo4) is not blank.
                ' Otherwise that half of the line carries only what was already in locLinha, such
                ' as a group label.
                If Trim(locTotNivelAp(LocRef).campo4) <> "" Then
                    ' The code is right-aligned in 4 positions at 14, the one-character campo5
                    ' sits at 19, and the description is left-aligned in 22 positions at 21.
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo1, 4, "D", 14)
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo5, 1, "D", 19)
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo3, 22, "E", 21)
                    If chkListarComplemento.Value = 1 Then
                        ' Complement amounts are added with their sign and only when numeric; a
                        ' non-numeric campo6 is neither printed nor summed.
                        If IsNumeric6(locTotNivelAp(LocRef).campo6) Then
                            LocValorCompN(1) += locTotNivelAp(LocRef).campo6
                            LocValorCompN(2) += locTotNivelAp(LocRef).campo6
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                    End If
                    ' Negative amounts are shown and summed without their sign. A campo4 of -150
                    ' adds 150 to both slots and prints as 150.00, so subtotals are sums of
                    ' magnitudes.
                    If Val(locTotNivelAp(LocRef).campo4) < 0 Then
                        LocValorN(1) += (locTotNivelAp(LocRef).campo4 * -1)
                        LocValorN(2) += (locTotNivelAp(LocRef).campo4 * -1)
                        supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo4 * -1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    Else
                        LocValorN(1) += locTotNivelAp(LocRef).campo4
                        LocValorN(2) += locTotNivelAp(LocRef).campo4
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                    End If
                End If
                If Mid(locTotNivelAp(LocRef).campo9, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                End If
                ' The desconto half follows the same rules with the second set of fields: campo8
                ' as code, campo12 as the one-character column, campo10 as description, campo11 as
                ' amount and campo13 as complement.
                If Trim(locTotNivelAp(LocRef).campo11) <> "" Then
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo8, 4, "D", 76)
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo12, 1, "D", 81)
                    supMontaLinha(locLinha, locTotNivelAp(LocRef).campo10, 22, "E", 83)
                    If chkListarComplemento.Value = 1 Then
                        If IsNumeric6(locTotNivelAp(LocRef).campo13) Then
                            LocValorCompF(1) += locTotNivelAp(LocRef).campo13
                            LocValorCompF(2) += locTotNivelAp(LocRef).campo13
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                    End If
                    ' As on the provento side, a negative desconto is made positive before it is
                    ' added and printed.
                    If locTotNivelAp(LocRef).campo11 < 0 Then
                        LocValorF(1) += (locTotNivelAp(LocRef).campo11 * -1)
                        LocValorF(2) += (locTotNivelAp(LocRef).campo11 * -1)
                        supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo11 * -1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                    Else
                        LocValorF(1) += locTotNivelAp(LocRef).campo11
                        LocValorF(2) += locTotNivelAp(LocRef).campo11
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                    End If
                End If
                ' The combined line is printed even when both halves were blank, for example a row
                ' that only triggered a new group label.
                ImprimeLinhaDetalhe(locLinha, "")
            Next

            ' After the loop, the last open group still has an unprinted subtotal, so it is
            ' flushed here with the same layout as on a group change.
            If LocValorN(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                If chkListarComplemento.Value = 1 Then
                    supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                End If
                supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
            End If
            If LocValorF(1) > 0 Then
                supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                If chkListarComplemento.Value = 1 Then
                    supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
            End If
            If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                ImprimeLinhaDetalhe(Space(132), "")
                ImprimeLinhaDetalhe(locLinha, "")
            End If
            ' Clearing the group slots here leaves slot 2 as the only carrier of the section's
            ' sums into LocTotalGeralAp and the total line.
            LocValorN(1) = 0
            LocValorF(1) = 0
            LocValorCompN(1) = 0
            LocValorCompF(1) = 0
            ' LocTotalGeralAp is not reset in this method, so each call keeps adding to it. campo1
            ' gains the level's valor1 count and campo2 to campo5 gain the section sums. The
            ' fields are read back through Val, so they may hold text.
            LocTotalGeralAp.campo1 = Val(LocTotalGeralAp.campo1) + locTabNiveis(Nivel).valor1
            LocTotalGeralAp.campo2 = Val(LocTotalGeralAp.campo2) + LocValorCompN(2)
            LocTotalGeralAp.campo3 = Val(LocTotalGeralAp.campo3) + LocValorN(2)
            LocTotalGeralAp.campo4 = Val(LocTotalGeralAp.campo4) + LocValorCompF(2)
            LocTotalGeralAp.campo5 = Val(LocTotalGeralAp.campo5) + LocValorF(2)

            ' A rule of 119 dashes at 14, the same span as the INCIDENCIA banners, sets the
            ' section total apart from the last subtotal.
            supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
            ImprimeLinhaDetalhe(locLinha, "")
            ' The count valor1 is formatted without decimals inside the label, so 1234 shows as
            ' 1,234 under "###,##0" in a culture that uses a comma for grouping. The label is
            ' right-aligned in 42 positions.
            supMontaLinha(locLinha, "TOTAL APOSENTADOS (" & Format6(locTabNiveis(Nivel).valor1, "###,##0", 0, 0) & "):", 42, "D", 1)
            If chkListarComplemento.Value = 1 Then
                supMontaLinha(locLinha, Format6(LocValorCompN(2), "###,##0.00", 0, 0), 13, "D", 44)
                supMontaLinha(locLinha, Format6(LocValorCompF(2), "###,##0.00", 0, 0), 13, "D", 106)
            End If
            ' The section total line is printed even when all sums are zero, unlike the subtotal
            ' lines.
            supMontaLinha(locLinha, Format6(LocValorN(2), "###,##0.00", 0, 0), 13, "D", 58)
            supMontaLinha(locLinha, Format6(LocValorF(2), "###,##0.00", 0, 0), 13, "D", 120)

            ImprimeLinhaDetalhe(locLinha, "")
            ' Slot 2 is cleared so the DEMITIDOS and GERAL sections start their own totals from
            ' zero.
            LocValorN(2) = 0
            LocValorF(2) = 0
            LocValorCompN(2) = 0
            LocValorCompF(2) = 0
            ' The formadoras list reads locTotNivelFAp, which nothing in this method rebuilds. Its
            ' amounts are printed but not added to any subtotal, section total or LocTotalGeralAp.
            If chkFormadora.Value = 1 Then
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                ' In this array the provento fields match the main array (campo1, 3, 4, 5 and 6),
                ' but the desconto fields sit one position lower (campo7, 9, 10, 11 and 12). Its
                ' one-character desconto column is left-aligned.
                For LocRef = 1 To UBound6(locTotNivelFAp, 1)
                    If Trim(locTotNivelFAp(LocRef).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo3, 22, "E", 21)
                        If IsNumeric6(locTotNivelFAp(LocRef).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                        End If
                        If Val(locTotNivelFAp(LocRef).campo4) < 0 Then
                            ' These amounts go through funFormataValor only, without the Format6
                            ' mask used elsewhere, and negatives are again printed without their
                            ' sign.
                            supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo4 * -1), 2), 13, "D", 58)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo4), 2), 13, "D", 58)
                        End If
                    End If
                    If Trim(locTotNivelFAp(LocRef).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo7, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo11, 1, "E", 81)
                        supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo9, 22, "E", 83)
                        If IsNumeric6(locTotNivelFAp(LocRef).campo12) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                        End If
                        If locTotNivelFAp(LocRef).campo10 < 0 Then
                            supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo10 * -1), 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
                ' A full-width rule of 132 dashes starting at position 1 closes the formadoras
                ' list.
                supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
            End If
        End If
        ' The DEMITIDOS section repeats the first section's layout and rules with its own header
        ' and its own count valor2. It reuses the same locals, all of which were zeroed at the end
        ' of the first section.
        If (Not chkSepararDemitidos.Value) = 0 Then
            ' locTotNivelAp is refilled by this builder, so from here on the array no longer holds
            ' the first section's rows.
            ClassificaArrayVerbaNivelD(Nivel)
            ' As in the first section, an empty array skips this section and leaves LocDis at 0,
            ' so the GERAL section below is not printed.
            If UBound6(locTotNivelAp, 1) > 0 Then
                If LocPrimVez <> 0 Then
                    LocPrimVez = 0
                Else
                    ImprimeLinhaDetalhe(Chr6(CShort(12)), "")
                End If
                ' Recording that DEMITIDOS rows were printed is what later allows the GERAL
                ' section to print.
                LocDis = True
                supMontaLinha(locLinha, "APOSENTADOS(DEMITIDOS)", 22, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
                supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                If chkListarComplemento.Value = 1 Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                ' Group detection, subtotal flushing, banners and amount handling below are
                ' identical to the first section. A change to one copy has to be made in all three
                ' sections to keep the report consistent.
                LocVerba = "0"
                For LocRef = 1 To UBound6(locTotNivelAp, 1)
                    ' ATENÇÃO : QD CODIGOS DIFERENTES NO PROVENTO E DESCONTO
                    If locTotNivelAp(LocRef).campo7 > locTotNivelAp(LocRef).campo14 Then
                        If (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                        ElseIf (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                        End If
                    Else
                        If (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                        ElseIf (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                        End If
                    End If

                    ' The same group-change logic applies: flush the subtotal of the group being
                    ' closed, then print the banner or label of the new group.
                    If LocVerbaAnterior <> LocVerba Then
                        If LocValorN(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                            supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
                            If chkListarComplemento.Value = 1 Then
                                supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        If LocValorF(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                            If chkListarComplemento.Value = 1 Then
                                supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                        If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                            ImprimeLinhaDetalhe(Space(132), "")
                            ImprimeLinhaDetalhe(locLinha, "")
                        End If
                        LocValorN(1) = 0
                        LocValorF(1) = 0
                        LocValorCompN(1) = 0
                        LocValorCompF(1) = 0
                        Select Case LocVerbaAnterior
                            Case "4"
                                supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocVerba = "4"
                            Case "3"
                                If LocVerba <> "4" Then
                                    supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocVerba = "3"
                            Case "2"
                                ImprimeLinhaDetalhe(Space(132), "")
                                supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocVerba = "2"
                            Case "1"
                                If LocVerba <> "2" Then
                                    supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocVerba = "1"
                        End Select
                    End If
                    ' The provento side follows the first section's rules: blank amounts are
                    ' skipped, negatives are summed as magnitudes, and the complement is summed
                    ' only when numeric.
                    If Trim(locTotNivelAp(LocRef).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo3, 22, "E", 21)
                        If chkListarComplemento.Value = 1 Then
                            If IsNumeric6(locTotNivelAp(LocRef).campo6) Then
                                LocValorCompN(1) += locTotNivelAp(LocRef).campo6
                                LocValorCompN(2) += locTotNivelAp(LocRef).campo6
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        If Val(locTotNivelAp(LocRef).campo4) < 0 Then
                            LocValorN(1) += (locTotNivelAp(LocRef).campo4 * -1)
                            LocValorN(2) += (locTotNivelAp(LocRef).campo4 * -1)
                            supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo4 * -1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        Else
                            LocValorN(1) += locTotNivelAp(LocRef).campo4
                            LocValorN(2) += locTotNivelAp(LocRef).campo4
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        End If
                    End If
                    If Mid(locTotNivelAp(LocRef).campo9, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    End If
                    If Trim(locTotNivelAp(LocRef).campo11) <> "" Then
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo8, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo12, 1, "D", 81)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo10, 22, "E", 83)
                        If chkListarComplemento.Value = 1 Then
                            If IsNumeric6(locTotNivelAp(LocRef).campo13) Then
                                LocValorCompF(1) += locTotNivelAp(LocRef).campo13
                                LocValorCompF(2) += locTotNivelAp(LocRef).campo13
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                        End If
                        If locTotNivelAp(LocRef).campo11 < 0 Then
                            LocValorF(1) += (locTotNivelAp(LocRef).campo11 * -1)
                            LocValorF(2) += (locTotNivelAp(LocRef).campo11 * -1)
                            supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo11 * -1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        Else
                            LocValorF(1) += locTotNivelAp(LocRef).campo11
                            LocValorF(2) += locTotNivelAp(LocRef).campo11
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next

                ' Flushes the subtotal of the last DEMITIDOS group after the loop.
                If LocValorN(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                    If chkListarComplemento.Value = 1 Then
                        supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                    End If
                    supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
                End If
                If LocValorF(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                    If chkListarComplemento.Value = 1 Then
                        supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                    End If
                    supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
                End If
                If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                    ImprimeLinhaDetalhe(Space(132), "")
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
                ' Only the group slots are cleared, so slot 2 still holds the DEMITIDOS sums for
                ' the grand total and the total line.
                LocValorN(1) = 0
                LocValorF(1) = 0
                LocValorCompN(1) = 0
                LocValorCompF(1) = 0
                ' DEMITIDOS counts and sums go into the same grand total as the first section,
                ' with valor2 in place of valor1.
                LocTotalGeralAp.campo1 = Val(LocTotalGeralAp.campo1) + locTabNiveis(Nivel).valor2
                LocTotalGeralAp.campo2 = Val(LocTotalGeralAp.campo2) + LocValorCompN(2)
                LocTotalGeralAp.campo3 = Val(LocTotalGeralAp.campo3) + LocValorN(2)
                LocTotalGeralAp.campo4 = Val(LocTotalGeralAp.campo4) + LocValorCompF(2)
                LocTotalGeralAp.campo5 = Val(LocTotalGeralAp.campo5) + LocValorF(2)

                supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
                ImprimeLinhaDetalhe(locLinha, "")
                ' The label shows the valor2 count in the same 42-position, right-aligned slot as
                ' the first section's total.
                supMontaLinha(locLinha, "TOTAL APOSENTADOS(DEMITIDOS) (" & Format6(locTabNiveis(Nivel).valor2, "###,##0", 0, 0) & "):", 42, "D", 1)
                If chkListarComplemento.Value = 1 Then
                    supMontaLinha(locLinha, Format6(LocValorCompN(2), "###,##0.00", 0, 0), 13, "D", 44)
                    supMontaLinha(locLinha, Format6(LocValorCompF(2), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(LocValorN(2), "###,##0.00", 0, 0), 13, "D", 58)
                supMontaLinha(locLinha, Format6(LocValorF(2), "###,##0.00", 0, 0), 13, "D", 120)

                ImprimeLinhaDetalhe(locLinha, "")
                ' Clears the section totals before the GERAL section, which builds its own sums
                ' from a rebuilt array.
                LocValorN(2) = 0
                LocValorF(2) = 0
                LocValorCompN(2) = 0
                LocValorCompF(2) = 0
                ' The same locTotNivelFAp list is printed again, unchanged, after the DEMITIDOS
                ' total.
                If chkFormadora.Value = 1 Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                    For LocRef = 1 To UBound6(locTotNivelFAp, 1)
                        If Trim(locTotNivelFAp(LocRef).campo4) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo1, 4, "D", 14)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo5, 1, "D", 19)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo3, 22, "E", 21)
                            If IsNumeric6(locTotNivelFAp(LocRef).campo6) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                            If Val(locTotNivelFAp(LocRef).campo4) < 0 Then
                                supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo4 * -1), 2), 13, "D", 58)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo4), 2), 13, "D", 58)
                            End If
                        End If
                        If Trim(locTotNivelFAp(LocRef).campo10) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo7, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo11, 1, "E", 81)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo9, 22, "E", 83)
                            If IsNumeric6(locTotNivelFAp(LocRef).campo12) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            If locTotNivelFAp(LocRef).campo10 < 0 Then
                                supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo10 * -1), 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            End If

            ' Bitwise And with LocDis: once LocDis holds -1, the test follows the checkbox value;
            ' while LocDis is 0, the result is 0 and the GERAL section is skipped.
            If chkSepararDemitidos.Value And LocDis Then
                If LocPrimVez <> 0 Then
                    LocPrimVez = 0
                Else
                    ImprimeLinhaDetalhe(Chr6(CShort(12)), "")
                End If
                ' AcumulaTotalNivelGeral runs before locTotNivelAp is rebuilt by
                ' ClassificaArrayVerbaNivel, and the GERAL listing reads the array as that second
                ' call leaves it.
                AcumulaTotalNivelGeral(Nivel)
                ClassificaArrayVerbaNivel(Nivel)
                ' The GERAL section uses the same header, heading and column layout as the other
                ' two sections.
                supMontaLinha(locLinha, "APOSENTADOS(GERAL)    ", 22, "E", 1)
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "*---------------------- PROVENTOS ----------------------*", 57, "E", 14)
                supMontaLinha(locLinha, "*---------------------- DESCONTOS ----------------------*", 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                If chkListarComplemento.Value = 1 Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 14)
                supMontaLinha(locLinha, "Cod. R Descrição                     " & glbItemSelect & "    " & LocTipoValor, 57, "E", 76)
                ImprimeLinhaDetalhe(locLinha, "<N>")
                LocVerba = "0"
                ' The loop body repeats the first section's grouping and accumulation unchanged.
                For LocRef = 1 To UBound6(locTotNivelAp, 1)
                    ' ATENÇÃO : QD CODIGOS DIFERENTES NO PROVENTO E DESCONTO
                    If locTotNivelAp(LocRef).campo7 > locTotNivelAp(LocRef).campo14 Then
                        If (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                        ElseIf (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                        End If
                    Else
                        If (locTotNivelAp(LocRef).campo14 <> LocVerba And locTotNivelAp(LocRef).campo14 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo14
                        ElseIf (locTotNivelAp(LocRef).campo7 <> LocVerba And locTotNivelAp(LocRef).campo7 <> "") Or LocVerba = "0" Then
                            LocVerbaAnterior = locTotNivelAp(LocRef).campo7
                        End If
                    End If
                    ' The group-change handling is the same as in the earlier sections.
                    If LocVerbaAnterior <> LocVerba Then
                        If LocValorN(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                            supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
                            If chkListarComplemento.Value = 1 Then
                                supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        If LocValorF(1) > 0 Then
                            supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                            If chkListarComplemento.Value = 1 Then
                                supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                        If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                            ImprimeLinhaDetalhe(Space(132), "")
                            ImprimeLinhaDetalhe(locLinha, "")
                        End If
                        LocValorN(1) = 0
                        LocValorF(1) = 0
                        LocValorCompN(1) = 0
                        LocValorCompF(1) = 0
                        Select Case LocVerbaAnterior
                            Case "4"
                                supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocVerba = "4"
                            Case "3"
                                If LocVerba <> "4" Then
                                    supMontaLinha(locLinha, String6(51, "-") & " COM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocVerba = "3"
                            Case "2"
                                ImprimeLinhaDetalhe(Space(132), "")
                                supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                ImprimeLinhaDetalhe(locLinha, "")
                                supMontaLinha(locLinha, "FIXOS......:", 13, "E", 1)
                                LocVerba = "2"
                            Case "1"
                                If LocVerba <> "2" Then
                                    supMontaLinha(locLinha, String6(51, "-") & " SEM INCIDENCIA " & String6(52, "-"), 119, "E", 14)
                                    ImprimeLinhaDetalhe(locLinha, "")
                                Else
                                    ImprimeLinhaDetalhe(Space(132), "")
                                End If
                                supMontaLinha(locLinha, "VARIÁVEIS..:", 13, "E", 1)
                                LocVerba = "1"
                        End Select
                    End If
                    If Trim(locTotNivelAp(LocRef).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo1, 4, "D", 14)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo5, 1, "D", 19)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo3, 22, "E", 21)
                        If chkListarComplemento.Value = 1 Then
                            If IsNumeric6(locTotNivelAp(LocRef).campo6) Then
                                LocValorCompN(1) += locTotNivelAp(LocRef).campo6
                                LocValorCompN(2) += locTotNivelAp(LocRef).campo6
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                        End If
                        If Val(locTotNivelAp(LocRef).campo4) < 0 Then
                            LocValorN(1) += (locTotNivelAp(LocRef).campo4 * -1)
                            LocValorN(2) += (locTotNivelAp(LocRef).campo4 * -1)
                            supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo4 * -1), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        Else
                            LocValorN(1) += locTotNivelAp(LocRef).campo4
                            LocValorN(2) += locTotNivelAp(LocRef).campo4
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo4), 2), "###,##0.00", 0, 0), 13, "D", 58)
                        End If
                    End If
                    If Mid(locTotNivelAp(LocRef).campo9, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    End If
                    If Trim(locTotNivelAp(LocRef).campo11) <> "" Then
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo8, 4, "D", 76)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo12, 1, "D", 81)
                        supMontaLinha(locLinha, locTotNivelAp(LocRef).campo10, 22, "E", 83)
                        If chkListarComplemento.Value = 1 Then
                            If IsNumeric6(locTotNivelAp(LocRef).campo13) Then
                                LocValorCompF(1) += locTotNivelAp(LocRef).campo13
                                LocValorCompF(2) += locTotNivelAp(LocRef).campo13
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo13), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                        End If
                        If locTotNivelAp(LocRef).campo11 < 0 Then
                            LocValorF(1) += (locTotNivelAp(LocRef).campo11 * -1)
                            LocValorF(2) += (locTotNivelAp(LocRef).campo11 * -1)
                            supMontaLinha(locLinha, Format6(funFormataValor((locTotNivelAp(LocRef).campo11 * -1), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        Else
                            LocValorF(1) += locTotNivelAp(LocRef).campo11
                            LocValorF(2) += locTotNivelAp(LocRef).campo11
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelAp(LocRef).campo11), 2), "###,##0.00", 0, 0), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next

                ' Flushes the last GERAL group's subtotal after the loop.
                If LocValorN(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 21)
                    If chkListarComplemento.Value = 1 Then
                        supMontaLinha(locLinha, Format6(LocValorCompN(1), "###,##0.00", 0, 0), 13, "D", 44)
                    End If
                    supMontaLinha(locLinha, Format6(LocValorN(1), "###,##0.00", 0, 0), 13, "D", 58)
                End If
                If LocValorF(1) > 0 Then
                    supMontaLinha(locLinha, "TOTAL:", 22, "D", 83)
                    If chkListarComplemento.Value = 1 Then
                        supMontaLinha(locLinha, Format6(LocValorCompF(1), "###,##0.00", 0, 0), 13, "D", 106)
                    End If
                    supMontaLinha(locLinha, Format6(LocValorF(1), "###,##0.00", 0, 0), 13, "D", 120)
                End If
                If LocValorN(1) > 0 Or LocValorF(1) > 0 Then
                    ImprimeLinhaDetalhe(Space(132), "")
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
                ' Slot 2 survives this reset and carries the GERAL sums into the total line below.
                LocValorN(1) = 0
                LocValorF(1) = 0
                LocValorCompN(1) = 0
                LocValorCompF(1) = 0

                ' LocTotalGeralAp is not updated in this section; the first two sections have
                ' already added their counts and sums.
                supMontaLinha(locLinha, String6(119, "-"), 119, "E", 14)
                ImprimeLinhaDetalhe(locLinha, "")
                ' The count shown is valor1 plus valor2, so 40 in the main section and 3 among
                ' DEMITIDOS print as 43.
                supMontaLinha(locLinha, "TOTAL APOSENTADOS(GERAL) (" & Format6(locTabNiveis(Nivel).valor1 + locTabNiveis(Nivel).valor2, "###,##0", 0, 0) & "):", 42, "D", 1)
                If chkListarComplemento.Value = 1 Then
                    supMontaLinha(locLinha, Format6(LocValorCompN(2), "###,##0.00", 0, 0), 13, "D", 44)
                    supMontaLinha(locLinha, Format6(LocValorCompF(2), "###,##0.00", 0, 0), 13, "D", 106)
                End If
                supMontaLinha(locLinha, Format6(LocValorN(2), "###,##0.00", 0, 0), 13, "D", 58)
                supMontaLinha(locLinha, Format6(LocValorF(2), "###,##0.00", 0, 0), 13, "D", 120)

                ImprimeLinhaDetalhe(locLinha, "")
                ' Clears the section totals once the GERAL total line has been printed.
                LocValorN(2) = 0
                LocValorF(2) = 0
                LocValorCompN(2) = 0
                LocValorCompF(2) = 0
                ' The formadoras list repeats once more after the GERAL total, still read from
                ' locTotNivelFAp and not summed.
                If chkFormadora.Value = 1 Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    supMontaLinha(locLinha, "FORMADORAS.:", 13, "E", 1)
                    For LocRef = 1 To UBound6(locTotNivelFAp, 1)
                        If Trim(locTotNivelFAp(LocRef).campo4) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo1, 4, "D", 14)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo5, 1, "D", 19)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo3, 22, "E", 21)
                            If IsNumeric6(locTotNivelFAp(LocRef).campo6) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo6), 2), "###,##0.00", 0, 0), 13, "D", 44)
                            End If
                            If Val(locTotNivelFAp(LocRef).campo4) < 0 Then
                                supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo4 * -1), 2), 13, "D", 58)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo4), 2), 13, "D", 58)
                            End If
                        End If
                        If Trim(locTotNivelFAp(LocRef).campo10) <> "" Then
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo7, 4, "D", 76)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo11, 1, "E", 81)
                            supMontaLinha(locLinha, locTotNivelFAp(LocRef).campo9, 22, "E", 83)
                            If IsNumeric6(locTotNivelFAp(LocRef).campo12) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelFAp(LocRef).campo12), 2), "###,##0.00", 0, 0), 13, "D", 106)
                            End If
                            If locTotNivelFAp(LocRef).campo10 < 0 Then
                                supMontaLinha(locLinha, funFormataValor((locTotNivelFAp(LocRef).campo10 * -1), 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelFAp(LocRef).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                    ' Closes this last formadoras list with the same full-width rule of 132
                    ' dashes.
                    supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            End If
        End If
    End Sub

End Class
