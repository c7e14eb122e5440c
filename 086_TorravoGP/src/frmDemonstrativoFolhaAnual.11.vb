' Prints the closing totals of one grouping level for the annual payroll statement as fixed-column
' text lines sent through ImprimeLinhaDetalhe. Before the call, the level-indexed arrays
' locTabNiveisG, locHistoricoDatasNivelG, LocVerbasNivelG and locLiquidoNivelG, and their
' demitidos counterparts, must already hold the level's figures. For each block the routine copies
' the level's entries into a working array and calls a classification routine; it then reads the
' rows from locTotNivel and prints them in two side-by-side columns, followed by a net-pay
' summary. When demitidos are separated it prints an active block, a demitidos block and a
' combined block, and each can be followed by the rows of locTotNivelF. All output is assembled in
' the shared buffer locLinha.
Imports VB = Microsoft.VisualBasic
Imports GP.Dominio
Imports Torravo.GP.TiposGlobais.forms
Imports Torravo.GP.TiposGlobais.Constantes
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Nivel indexes every level-keyed array, and level 0 never gets the " Total &lt;name&gt;"
    ''' caption or the complement column. parDataDe and parDataAte appear only on the reference
    ''' line, formatted as mm/yyyy.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_NivelG(ByVal Nivel As Short, Optional ByVal parDataDe As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed, Optional ByVal parDataAte As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed)
        ' Both optional parameters pass through this call before anything reads them.
        FixOptionalParameter6(parDataDe, parDataAte)
        Dim i As Short
        Dim j As Short
        ' Both flags are four-character fixed strings. SITUAC (left) or ESITUAC (right) is set to
        ' "F" once the first formadora row of a block has written its code on that side, so later
        ' rows skip that code; both are cleared before each formadora loop.
        Dim SITUAC As VB6FixedString
        Dim ESITUAC As VB6FixedString
        ' Starts at 0 and is never reset inside the routine, so the "Situação"/"Qtde" heading
        ' prints at most once per call.
        Dim TemSituacao As Short
        ' Becomes nonzero only when the demitidos pass finds rows, and the combined "Total Geral"
        ' block runs only in that case.
        Dim inicio As Short

        SITUAC = New VB6FixedString(4)
        ESITUAC = New VB6FixedString(4)

        inicio = 0
        ' Sets the shared locImprimeCabecalho flag. A pending locImprimeTotal is turned into one
        ' blank line and cleared so it is not emitted again.
        locImprimeCabecalho = True
        If locImprimeTotal Then
            ImprimeLinhaDetalhe("")
            locImprimeTotal = False
        End If
        ' Chr6(12S) is the form-feed character, so with the new-page option each level's totals
        ' begin and end with a page break.
        If dadosSelecaoFuncionario.inOpcaoNovaPagina Then
            ImprimeLinhaDetalhe(Chr6(12S))
        End If

        ' The "Geral" level always sends a form feed unless glbNumeroLinha already equals 2, and
        ' glbSaltouPagina records that the page was changed.
        If locTabNiveisG(Nivel).nome = "Geral" Then
            If glbNumeroLinha <> 2 Then
                ImprimeLinhaDetalhe(Chr6(12S))
            End If
            glbSaltouPagina = True
        End If
        ' 132 blanks form the working line. Every later supMontaLinha call writes into this same
        ' buffer: the left block uses columns up to 65 and the right block starts at column 68.
        locLinha = Space(132)

        If Nivel > 0 Then
            ' String6 pads the caption with dots and VB.Left cuts it to 38 characters. For
            ' example, " Total Setor " (13 characters) is followed by 25 dots.
            supMontaLinha(locLinha, VB.Left(" Total " & locTabNiveisG(Nivel).nome & " " _
            & String6(38, "."), 38), 38, "E", 2)
            ImprimeLinhaDetalhe(locLinha)
        End If

        ' With no records read for the level, neither the reference period nor the active/general
        ' caption is built.
        If locTabNiveisG(Nivel).reglidos > 0 Then
            ImprimeLinhaDetalhe("  Referência: " & Format6(parDataDe, "mm/yyyy") & " - " & Format6(parDataAte, "mm/yyyy"), "<N>")
            ' With demitidos separated the caption reads " Total Ativos ", otherwise " Total Geral
            ' ". Padding with blanks and cutting to 38 keeps the field width fixed.
            If chkSepararDemitidos.Value = 1 Then
                supMontaLinha(locLinha, VB.Left(" Total Ativos " & String6(38, " "), 38), 38, "E", 2)
            Else
                supMontaLinha(locLinha, VB.Left(" Total Geral " & String6(38, " "), 38), 38, "E", 2)
            End If
        End If

        ' This gate repeats throughout the routine. In synthetic mode a line prints only when
        ' nrNivelTotalizacao is at or above this level, so a totalization of 2 prints levels 0 to
        ' 2 and suppresses level 3. In analytic mode the line always prints.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                ImprimeLinhaDetalhe(locLinha)
            End If
        Else
            ImprimeLinhaDetalhe(locLinha)
        End If

        ' Printed unconditionally, unlike the gated line just before it.
        ImprimeLinhaDetalhe(locLinha)

        ' Walks every cell of the level's date/situation table. campo1 holds a count, and only
        ' cells whose Val is above 0 produce a row, so a blank or "0" count is skipped.
        For i = 0 To UBound6(locHistoricoDatasNivelG, 1)
            For j = 0 To UBound6(locHistoricoDatasNivelG, 2)
                If Val(locHistoricoDatasNivelG(i, j, Nivel).campo1) > 0 Then
                    ' TemSituacao starts at 0, which tests as False, so the first counted cell
                    ' prints the heading and later cells do not.
                    If Not TemSituacao Then
                        supMontaLinha(locLinha, "Situação", 20, "E")
                        supMontaLinha(locLinha, "Qtde", 4, "E", 46)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        TemSituacao = True
                    End If

                    ' Row layout: campo2 at column 1 in 20 characters, campo3 at 22, campo4 at 25,
                    ' and the count campo1 right-aligned in 4 characters at column 46, under
                    ' "Qtde".
                    supMontaLinha(locLinha, locHistoricoDatasNivelG(i, j, Nivel).campo2, 20, "E")
                    supMontaLinha(locLinha, locHistoricoDatasNivelG(i, j, Nivel).campo3, 2, "E", 22)
                    supMontaLinha(locLinha, locHistoricoDatasNivelG(i, j, Nivel).campo4, 20, "E", 25)
                    supMontaLinha(locLinha, locHistoricoDatasNivelG(i, j, Nivel).campo1, 4, "D", 46)
                    ImprimeLinhaDetalhe(locLinha)
                End If
            Next
        Next

        j = 0
        ' The active pass works on LocVerbasNivel, a copy of LocVerbasNivelG. The test that
        ' follows reads locTotNivel, so ClassificaArrayVerbaNivel must run before it.
        LocVerbasNivel = CloneArray6(Of typverbas)(LocVerbasNivelG, False)
        Call ClassificaArrayVerbaNivel(Nivel)

        ' Rows start at index 1. An upper bound of 0 means no rows, and then the whole active
        ' block is skipped, including its summary and formadora rows.
        If UBound6(locTotNivel, 1) > 0 Then

            ' "Compl." and the blank alternative are both six characters wide, so the LocTipoValor
            ' caption stays in the same column whichever is chosen.
            If chkListarComplemento.Value = 1 And Nivel > 0 Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If

            ' Two copies of the heading fill the left block (from column 1) and the right block
            ' (from column 68), matching the two columns of rows below.
            supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E")
            supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
            ImprimeLinhaDetalhe(locLinha, "<N>")

            j = 0

            ' Each locTotNivel row carries two items: campo1 to campo6 for the left column and
            ' campo7 to campo12 for the right. Each side is written only when its amount field
            ' (campo4 or campo10) is not blank.
            For i = 1 To UBound6(locTotNivel, 1)

                If Trim$(locTotNivel(i).campo4) <> "" Then
                    ' Left layout: campo2 at column 1, campo1 right-aligned at 6, campo5 at 11,
                    ' the description campo3 in 22 characters at 13, the complement at 36 and the
                    ' amount at 53.
                    supMontaLinha(locLinha, locTotNivel(i).campo2, 4, "E")
                    supMontaLinha(locLinha, locTotNivel(i).campo1, 4, "D", 6)
                    supMontaLinha(locLinha, locTotNivel(i).campo5, 1, "D", 11)
                    supMontaLinha(locLinha, locTotNivel(i).campo3, 22, "E", 13)
                    ' The complement prints only when the checkbox is on, the level is above 0 and
                    ' campo6 is numeric, so a non-numeric complement never reaches CDbl.
                    If chkListarComplemento.Value = 1 And Nivel > 0 AndAlso IsNumeric6(locTotNivel(i).campo6) Then
                        ' If the grouped form is wider than the 14-character field, the plain
                        ' "0.00" form is used instead. For example, 1234567890.12 grouped is
                        ' "1,234,567,890.12" (16 characters), so "1234567890.12" (13 characters)
                        ' is printed.
                        If Len6(Format6(funFormataValor(CDbl(locTotNivel(i).campo6), 2), "###,###,##0.00")) > 14 Then
                            supMontaLinha(locLinha, Format6(locTotNivel(i).campo6, "0.00"), 14, "D", 36)
                        Else
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo6), 2), "###,###,##0.00"), 14, "D", 36)
                        End If
                    End If
                    ' Amounts print as absolute values. A campo4 of "-1500.5" is multiplied by -1
                    ' and shows as 1,500.50, exactly like +1500.5.
                    If Val(locTotNivel(i).campo4) < 0 Then
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4) * (-1), 2), "###,###,##0.00"), 14, "D", 53)
                    Else
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4), 2), "###,###,##0.00"), 14, "D", 53)
                    End If
                End If

                If Mid(locTotNivel(i).campo8, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha)
                    Exit For
                Else
                    ' The right layout mirrors the left from column 68: campo8 at 68, campo7 at
                    ' 73, campo11 at 77, campo9 at 79, the complement campo12 at 103 and the
                    ' amount campo10 at 120. The amount is again shown as an absolute value.
                    If Trim$(locTotNivel(i).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivel(i).campo8, 4, "E", 68)
                        supMontaLinha(locLinha, locTotNivel(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivel(i).campo11, 1, "D", 77)
                        supMontaLinha(locLinha, locTotNivel(i).campo9, 22, "E", 79)
                        If chkListarComplemento.Value = 1 And Nivel > 0 AndAlso IsNumeric6(locTotNivel(i).campo12) Then
                            If Len6(Format6(funFormataValor(CDbl(locTotNivel(i).campo12), 2), "###,###,##0.00")) > 14 Then
                                supMontaLinha(locLinha, Format6(locTotNivel(i).campo12, "0.00"), 14, "D", 103)
                            Else
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo12), 2), "###,###,##0.00"), 14, "D", 103)
                            End If
                        End If
                        If CDbl(locTotNivel(i).campo10) < 0 Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10) * (-1), 2), "###,###,##0.00"), 14, "D", 120)
                        Else
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10), 2), "###,###,##0.00"), 14, "D", 120)
                        End If
                    End If
                End If

                ' One output line per row, carrying whichever sides were filled.
                ImprimeLinhaDetalhe(locLinha)

            Next

            ' Valor(1) takes part in this test but is never printed. When it and valor1 to valor4
            ' are all zero, no summary fields are written.
            If locLiquidoNivelG(Nivel).valor1 <> 0 Or locLiquidoNivelG(Nivel).valor2 <> 0 Or locLiquidoNivelG(Nivel).valor3 <> 0 Or locLiquidoNivelG(Nivel).valor4 <> 0 Or locLiquidoNivelG(Nivel).Valor(1) <> 0 Then

                ' Summary layout: PROVENTOS at column 1 with its value at 12, VANTAGENS at 37/49,
                ' DESCONTOS at 72/81 and LÍQUIDO at 106/118. Each value uses 18 characters and the
                ' wider ###,###,###,##0.00 pattern.
                supMontaLinha(locLinha, "PROVENTOS:", 10, "D")
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor1), 2), "###,###,###,##0.00"), 18, "D", 12)
                supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor2), 2), "###,###,###,##0.00"), 18, "D", 49)
                supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor3), 2), "###,###,###,##0.00"), 18, "D", 81)
                supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor4), 2), "###,###,###,##0.00"), 18, "D", 118)

            End If

            ' Synthetic mode applies the level gate. Analytic mode prints the summary only when
            ' one of valor1 to valor4 is nonzero, and Valor(1) plays no part here.
            If Not dadosSelecaoFuncionario.inAnalitico Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            Else
                If locLiquidoNivelG(Nivel).valor1 <> 0 Or locLiquidoNivelG(Nivel).valor2 <> 0 Or locLiquidoNivelG(Nivel).valor3 <> 0 Or locLiquidoNivelG(Nivel).valor4 <> 0 Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            End If

            If j > 0 Then
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        ImprimeLinhaDetalhe(locLinha)
                    End If
                Else
                    ImprimeLinhaDetalhe(locLinha)
                End If
            End If

            ' Both flags are cleared right before the formadora rows, so the first row of this
            ' block writes its codes.
            SITUAC.Value = ""
            ESITUAC.Value = ""

            ' Formadora rows come from locTotNivelF and use the same two-sided layout as
            ' locTotNivel, with a blank line before them.
            If chkFormadora.Value = 1 Then
                ImprimeLinhaDetalhe(locLinha)
                j = 0
                For i = 1 To UBound6(locTotNivelF, 1)
                    If Trim$(locTotNivelF(i).campo4) <> "" Then
                        ' Only the first left-side row writes campo2; later rows skip it.
                        If Trim$(SITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo2, 4, "E")
                            SITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivelF(i).campo5, 1, "D", 10)
                        ' The description is cut to 20 characters inside a 22-character field.
                        ' Amounts here go to column 51 in 15 characters without the grouping
                        ' pattern, and a result longer than 15 falls back to the "0.00" form.
                        supMontaLinha(locLinha, Mid(locTotNivelF(i).campo3, 1, 20), 22, "E", 13)
                        If Val(locTotNivelF(i).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4) * (-1), 2), 15, "D", 51)
                        Else
                            If Len6(funFormataValor(CDbl(locTotNivelF(i).campo4), 2)) > 15 Then
                                supMontaLinha(locLinha, Format6(locTotNivelF(i).campo4, "0.00"), 15, "D", 51)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4), 2), 15, "D", 51)
                            End If
                        End If
                    End If
                    If Trim$(locTotNivelF(i).campo10) <> "" Then
                        If Trim$(ESITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo8, 4, "E", 68)
                            ESITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivelF(i).campo11, 1, "E", 77)
                        ' The right-side description is cut to 22 characters, exactly its field
                        ' width. Here campo11 is placed with "E" where the main rows use "D".
                        supMontaLinha(locLinha, Mid(locTotNivelF(i).campo9, 1, 22), 22, "E", 79)
                        ' Negative right-side amounts are also shown as absolute values, at column
                        ' 118.
                        If CDbl(locTotNivelF(i).campo10) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10) * (-1), 2), 15, "D", 118)
                        Else
                            If Len6(funFormataValor(CDbl(locTotNivelF(i).campo10), 2)) > 15 Then
                                supMontaLinha(locLinha, Format6(locTotNivelF(i).campo10, "0.00"), 15, "D", 118)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10), 2), 15, "D", 118)
                            End If
                        End If
                    End If

                    ImprimeLinhaDetalhe(locLinha)

                Next
            End If

        End If

        ' The demitidos pass copies LocVerbasNivelDG into LocVerbasNivelD and classifies it with
        ' ClassificaArrayVerbaNivelD. From this point locTotNivel is read as the demitidos rows.
        If chkSepararDemitidos.Value = 1 Then
            j = 0
            LocVerbasNivelD = CloneArray6(Of typverbas)(LocVerbasNivelDG, False)
            Call ClassificaArrayVerbaNivelD(Nivel)

            If UBound6(locTotNivel, 1) > 0 Then
                ' inicio is a Short, so True stores -1. Any nonzero value enables the combined
                ' block at the end.
                inicio = True
                supMontaLinha(locLinha, VB.Left(" Total Demitidos " & String6(38, "."), 38), 38, "E", 2)
                ' qtde1 supplies the headcount. For example, 1234 prints as "(1,234
                ' funcionários)", cut to 21 characters at column 45.
                supMontaLinha(locLinha, VB.Left("(" & Format6(locTabNiveisG(Nivel).qtde1, "###,##0") & " funcionários)", 21), 21, "E", 45)
                ImprimeLinhaDetalhe(locLinha, "<N>")

                If chkListarComplemento.Value = 1 And Nivel > 0 Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If

                supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E")
                supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
                ImprimeLinhaDetalhe(locLinha, "<N>")

            End If

            ' The loop also runs when no heading was printed; with an upper bound of 0 it performs
            ' no iterations.
            j = 0
            For i = 1 To UBound6(locTotNivel, 1)
                If Trim$(locTotNivel(i).campo4) <> "" Then
                    supMontaLinha(locLinha, locTotNivel(i).campo2, 4, "E")
                    supMontaLinha(locLinha, locTotNivel(i).campo1, 4, "D", 6)
                    supMontaLinha(locLinha, locTotNivel(i).campo5, 1, "D", 11)
                    supMontaLinha(locLinha, locTotNivel(i).campo3, 22, "E", 13)
                    ' In this block the complement prints whenever campo6 is numeric, with no
                    ' width fallback.
                    If chkListarComplemento.Value = 1 And Nivel > 0 Then
                        If IsNumeric6(locTotNivel(i).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo6), 2), "###,###,##0.00"), 14, "D", 36)
                        End If
                    End If
                    If Val(locTotNivel(i).campo4) < 0 Then
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4) * (-1), 2), "###,###,##0.00"), 14, "D", 53)
                    Else
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4), 2), "###,###,##0.00"), 14, "D", 53)
                    End If
                End If

                If Mid(locTotNivel(i).campo8, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha)
                    Exit For
                Else
                    If Trim$(locTotNivel(i).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivel(i).campo8, 4, "E", 68)
                        supMontaLinha(locLinha, locTotNivel(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivel(i).campo11, 1, "D", 77)
                        supMontaLinha(locLinha, locTotNivel(i).campo9, 22, "E", 79)
                        If chkListarComplemento.Value = 1 And Nivel > 0 Then
                            If IsNumeric6(locTotNivel(i).campo12) Then
                                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo12), 2), "###,###,##0.00"), 14, "D", 103)
                            End If
                        End If
                        If CDbl(locTotNivel(i).campo10) < 0 Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10) * (-1), 2), "###,###,##0.00"), 14, "D", 120)
                        Else
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10), 2), "###,###,##0.00"), 14, "D", 120)
                        End If
                    End If
                End If

                ImprimeLinhaDetalhe(locLinha)

            Next

            ' Same summary layout as the active block, but the values come from locLiquidoNivelDG.
            If locLiquidoNivelDG(Nivel).valor1 <> 0 Or locLiquidoNivelDG(Nivel).valor2 <> 0 Or locLiquidoNivelDG(Nivel).valor3 <> 0 Or locLiquidoNivelDG(Nivel).valor4 <> 0 Or locLiquidoNivelDG(Nivel).Valor(1) <> 0 Then

                supMontaLinha(locLinha, "PROVENTOS:", 10, "D")
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelDG(Nivel).valor1), 2), "###,###,###,##0.00"), 18, "D", 12)
                supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelDG(Nivel).valor2), 2), "###,###,###,##0.00"), 18, "D", 49)
                supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelDG(Nivel).valor3), 2), "###,###,###,##0.00"), 18, "D", 81)
                supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
                supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelDG(Nivel).valor4), 2), "###,###,###,##0.00"), 18, "D", 118)

            End If

            If Not dadosSelecaoFuncionario.inAnalitico Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            Else
                If locLiquidoNivelDG(Nivel).valor1 <> 0 Or locLiquidoNivelDG(Nivel).valor2 <> 0 Or locLiquidoNivelDG(Nivel).valor3 <> 0 Or locLiquidoNivelDG(Nivel).valor4 <> 0 Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            End If

            If j > 0 Then
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        ImprimeLinhaDetalhe(locLinha)
                    End If
                Else
                    ImprimeLinhaDetalhe(locLinha)
                End If
            End If

            SITUAC.Value = ""
            ESITUAC.Value = ""

            ' In these formadora rows campo6 and campo12 print whenever they are numeric, whatever
            ' the complement checkbox says, and amounts use 13-character fields.
            If chkFormadora.Value = 1 Then
                ImprimeLinhaDetalhe(locLinha)
                j = 0
                For i = 1 To UBound6(locTotNivelF, 1)
                    If Trim$(locTotNivelF(i).campo4) <> "" Then
                        If Trim$(SITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo2, 4, "E")
                            SITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivelF(i).campo5, 1, "D", 10)
                        supMontaLinha(locLinha, locTotNivelF(i).campo3, 22, "E", 13)
                        If IsNumeric6(locTotNivelF(i).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelF(i).campo6), 2), "###,###,##0.00"), 14, "D", 36)
                        End If
                        If Val(locTotNivelF(i).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4) * (-1), 2), 13, "D", 53)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4), 2), 13, "D", 53)
                        End If
                    End If
                    If Trim$(locTotNivelF(i).campo10) <> "" Then
                        If Trim$(ESITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo8, 4, "E", 68)
                            ESITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivelF(i).campo11, 1, "E", 77)
                        supMontaLinha(locLinha, locTotNivelF(i).campo9, 22, "E", 79)
                        If IsNumeric6(locTotNivelF(i).campo12) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelF(i).campo12), 2), "###,###,##0.00"), 14, "D", 103)
                        End If
                        If CDbl(locTotNivelF(i).campo10) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10) * (-1), 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha)
                Next
            End If
        End If

        ' The combined block requires both the separation option and a demitidos pass that found
        ' rows.
        If chkSepararDemitidos.Value = 1 And inicio Then

            ' Order matters: AcumulaTotalNivelGeral runs first, then ClassificaArrayVerbaNivel,
            ' and only then is locTotNivel read again for the combined listing.
            Call AcumulaTotalNivelGeral(Nivel)

            j = 0
            Call ClassificaArrayVerbaNivel(Nivel)

            supMontaLinha(locLinha, VB.Left(" Total Geral " & String6(38, "."), 38), 38, "E", 2)
            ' The headcount adds active and demitidos: reglidos 40 plus qtde1 5 prints "(45
            ' funcionários)".
            supMontaLinha(locLinha, VB.Left("(" & Format6(locTabNiveisG(Nivel).reglidos + locTabNiveisG(Nivel).qtde1, "###,##0") & " funcionários)", 21), 21, "E", 45)
            ImprimeLinhaDetalhe(locLinha)

            If chkListarComplemento.Value = 1 And Nivel > 0 Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If

            supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E")
            supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
            ImprimeLinhaDetalhe(locLinha, "<N>")

            ' Combined rows carry codes, descriptions and absolute amounts only; no complement
            ' column is written here.
            j = 0
            For i = 1 To UBound6(locTotNivel, 1)
                If Trim$(locTotNivel(i).campo4) <> "" Then
                    supMontaLinha(locLinha, locTotNivel(i).campo2, 4, "E")
                    supMontaLinha(locLinha, locTotNivel(i).campo1, 4, "D", 6)
                    supMontaLinha(locLinha, locTotNivel(i).campo5, 1, "D", 11)
                    supMontaLinha(locLinha, locTotNivel(i).campo3, 22, "E", 13)
                    If Val(locTotNivel(i).campo4) < 0 Then
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4) * (-1), 2), "###,###,##0.00"), 14, "D", 53)
                    Else
                        supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo4), 2), "###,###,##0.00"), 14, "D", 53)
                    End If
                End If

                If Mid(locTotNivel(i).campo8, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha)
                    Exit For
                Else
                    If Trim$(locTotNivel(i).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivel(i).campo8, 4, "E", 68)
                        supMontaLinha(locLinha, locTotNivel(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivel(i).campo11, 1, "D", 77)
                        supMontaLinha(locLinha, locTotNivel(i).campo9, 22, "E", 79)
                        If CDbl(locTotNivel(i).campo10) < 0 Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10) * (-1), 2), "###,###,##0.00"), 14, "D", 120)
                        Else
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivel(i).campo10), 2), "###,###,##0.00"), 14, "D", 120)
                        End If
                    End If
                End If

                ImprimeLinhaDetalhe(locLinha)

            Next

            ' Each summary figure is the sum of the active and demitidos values. For example,
            ' LÍQUIDO 1000.00 plus 250.00 prints 1,250.00. This line is built with no zero test.
            supMontaLinha(locLinha, "PROVENTOS:", 10, "D")
            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor1 + locLiquidoNivelDG(Nivel).valor1), 2), "###,###,###,##0.00"), 18, "D", 12)
            supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor2 + locLiquidoNivelDG(Nivel).valor2), 2), "###,###,###,##0.00"), 18, "D", 49)
            supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor3 + locLiquidoNivelDG(Nivel).valor3), 2), "###,###,###,##0.00"), 18, "D", 81)
            supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locLiquidoNivelG(Nivel).valor4 + locLiquidoNivelDG(Nivel).valor4), 2), "###,###,###,##0.00"), 18, "D", 118)

            ' In analytic mode the print decision looks only at the active totals in
            ' locLiquidoNivelG.
            If Not dadosSelecaoFuncionario.inAnalitico Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            Else
                If locLiquidoNivelG(Nivel).valor1 <> 0 Or locLiquidoNivelG(Nivel).valor2 <> 0 Or locLiquidoNivelG(Nivel).valor3 <> 0 Or locLiquidoNivelG(Nivel).valor4 <> 0 Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            End If

            SITUAC.Value = ""
            ESITUAC.Value = ""

            ' Formadora rows for the combined block use the same layout as the demitidos formadora
            ' rows, with their flags cleared just above.
            If chkFormadora.Value = 1 Then
                ImprimeLinhaDetalhe(locLinha)
                j = 0
                For i = 1 To UBound6(locTotNivelF, 1)
                    If Trim$(locTotNivelF(i).campo4) <> "" Then
                        If Trim$(SITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo2, 4, "E")
                            SITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivelF(i).campo5, 1, "D", 10)
                        supMontaLinha(locLinha, locTotNivelF(i).campo3, 22, "E", 13)
                        If IsNumeric6(locTotNivelF(i).campo6) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelF(i).campo6), 2), "###,###,##0.00"), 14, "D", 36)
                        End If
                        If Val(locTotNivelF(i).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4) * (-1), 2), 13, "D", 53)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo4), 2), 13, "D", 53)
                        End If
                    End If
                    If Trim$(locTotNivelF(i).campo10) <> "" Then
                        If Trim$(ESITUAC.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(i).campo8, 4, "E", 68)
                            ESITUAC.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(i).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivelF(i).campo11, 1, "E", 77)
                        supMontaLinha(locLinha, locTotNivelF(i).campo9, 22, "E", 79)
                        If IsNumeric6(locTotNivelF(i).campo12) Then
                            supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotNivelF(i).campo12), 2), "###,###,##0.00"), 14, "D", 103)
                        End If
                        If CDbl(locTotNivelF(i).campo10) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10) * (-1), 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(i).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha)
                Next
            End If

        End If

        ' A closing spacer line under the same level gate, followed by a form feed when the
        ' new-page option is on.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                ImprimeLinhaDetalhe(locLinha)
            End If
        Else
            ImprimeLinhaDetalhe(locLinha)
        End If

        If dadosSelecaoFuncionario.inOpcaoNovaPagina Then
            ImprimeLinhaDetalhe(Chr6(12S))
        End If

    End Sub
End Class
