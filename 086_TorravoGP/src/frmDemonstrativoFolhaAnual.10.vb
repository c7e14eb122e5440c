' Prints the closing block of one totalling level of the annual payroll statement as fixed-column
' text lines. Each part is assembled in locLinha with supMontaLinha and sent out through
' ImprimeLinhaDetalhe. The block holds a heading, the reference month, a count of situations, a
' two-column list of pay items from locTotNivel, the net totals from locLiquidoNivel and, when
' chkFormadora is checked, a list from locTotNivelF. When chkSepararDemitidos is checked, the
' block is repeated for dismissed employees and then for a combined general total. The method
' reads state shared with the rest of the form, including locTabNiveis, the level arrays and
' dadosSelecaoFuncionario, and sets glbSaltouPagina and the loc flags that the printing code
' reads.
#Region "Imports"

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBRUN
Imports System.Math
Imports WeifenLuo.WinFormsUI.Docking
Imports SULibrary.modSUPRINT
Imports VBLibrary

#End Region

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits GP.frmBase

#Region "Impressão Sintético"

#Region "Métodos"

    ''' <summary>
    ''' Prints the totals of level Nivel. Only parDataAte is read, for the reference month. The
    ''' pay-item list it prints comes from whatever ClassificaArrayVerbaNivel or
    ''' ClassificaArrayVerbaNivelD leaves in locTotNivel, so each of those calls has to come before
    ''' the loop that reads the array.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Int16, _
    Optional ByVal parDataDe As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed, _
    Optional ByVal parDataAte As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed)

        ' Normalises the two Optional Object parameters so that a caller who leaves them out does
        ' not pass the marker default string through to the date formatting.
        VB6VariantMethods.FixOptionalParameter6(parDataDe, parDataAte)

        Dim tIndex1, tIndex2 As Short
        ' These 4-character strings are used only as "already printed" flags. They hold "F" once
        ' the group code of the left (Nome) or right (NomeQ) side of a Formadora list has been
        ' written, and they are reset to empty before each Formadora list.
        Dim Nome As New VB6FixedString(4)
        Dim NomeQ As New VB6FixedString(4)
        Dim flgS As Int16

        ' Makes the "Situação / Qtde" header of the history section print only once, however many
        ' history rows follow.
        Dim flgSemNome As Int16 : flgSemNome = 0

        ' Levels deeper than the configured totalling depth print nothing. For example, with
        ' nrNivelTotalizacao = 2, a call for Nivel 3 returns at once.
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao _
                Then Return

        ' A level with no active employees read (reglidos) and no dismissed ones (qtde1) has
        ' nothing to total, so no heading or blank lines are printed for it either.
        If locTabNiveis(Nivel).reglidos = 0 And
            locTabNiveis(Nivel).qtde1 = 0 Then
            Exit Sub
        End If

        ' Compares the level of the current record in snpControleQuebra, not Nivel, with the
        ' page-break depth. With nrNivelSaltoPagina = 1 and a record at level 1, a page jump is
        ' requested unless one has just been made (glbSaltouPagina). The header flag is always
        ' set, so the printing code repeats the header.
        If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And
            Not (glbSaltouPagina) Then
            locSaltarDePagina = True
        End If
        locImprimeCabecalho = True

        ' A pending total first gets a blank separator line, and the flag is cleared so that the
        ' separator is printed only once.
        If locImprimeTotal Then
            ImprimeLinhaDetalhe("", "")
            locImprimeTotal = False
        End If

1000:

2000:
        ' With the new-page option on, the block starts with a form feed (Chr(12)). The same test
        ' at the end closes the block with another form feed.
        If dadosSelecaoFuncionario.inOpcaoNovaPagina = True Then
            ImprimeLinhaDetalhe(Chr(12), "")
        End If

        ' The line buffer is 132 characters wide. Every supMontaLinha call below places text at a
        ' fixed column in it, with the left half starting at column 1 and the right half at column
        ' 68.
        locLinha = Space(132)

        If Nivel > 0 Then
            ' The heading is padded with 38 dots and cut to 38 characters. For a level named
            ' "Setor" this gives " Total Setor " followed by 25 dots. Level 0 prints no named
            ' heading.
            supMontaLinha(locLinha, Strings.Left(" Total " & locTabNiveis(Nivel).nome & " " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
            ImprimeLinhaDetalhe(locLinha, "")
        End If

        'imprimir as datas das folhas
        If locTabNiveis(Nivel).reglidos > 0 Then
            ' Only parDataAte is shown, as month/year. The label depends on chkSepararDemitidos:
            ' "Total Ativos" when dismissed employees get their own block later, otherwise "Total
            ' Geral".
            ImprimeLinhaDetalhe("  Referência: " & VB6Methods.Format6(parDataAte, "mm/yyyy", 0, 0), "<N>")
            If CType(chkSepararDemitidos, VB6CheckBox).Value = 1 Then
                supMontaLinha(locLinha, Strings.Left(" Total Ativos " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
            Else
                supMontaLinha(locLinha, Strings.Left(" Total Geral " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
            End If

            ' The employee count goes in parentheses at column 45, cut to 21 characters. For
            ' example, reglidos = 1234 gives "(1,234 funcionários)", which is 20 characters and so
            ' fits.
            supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
        End If

        ' In synthetic mode, lines print only for levels within the totalling depth. In analytic
        ' mode they always print.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                ImprimeLinhaDetalhe(locLinha, "")
            End If
        Else
            ImprimeLinhaDetalhe(locLinha, "")
        End If
        ImprimeLinhaDetalhe(locLinha, "")

        'histórico data de admissão, demissão e férias
        For tIndex1 = 0 To UBound(locHistoricoDatasNivel, 1)
            ' Walks the whole two-dimensional slice of locHistoricoDatasNivel for this level. Only
            ' entries whose campo1, read with Val, is above zero are printed, so empty or
            ' non-numeric counts are skipped.
            For tIndex2 = 0 To UBound(locHistoricoDatasNivel, 2)
                If Val(locHistoricoDatasNivel(tIndex1, tIndex2, Nivel).campo1) > 0 Then
                    ' The header is printed just before the first qualifying entry. A level with
                    ' no history entries gets no header at all.
                    If Not flgSemNome Then
                        supMontaLinha(locLinha, "Situação", 20, "E", 1)
                        supMontaLinha(locLinha, "Qtde", 4, "E", 46)
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                        flgSemNome = True
                    End If
                    ' campo2, campo3 and campo4 fill columns 1, 22 and 25 as text. campo1 is
                    ' placed as the quantity in a 4-wide field at column 46, under the "Qtde"
                    ' header.
                    supMontaLinha(locLinha, locHistoricoDatasNivel(tIndex1, tIndex2, Nivel).campo2, 20, "E", 1)
                    supMontaLinha(locLinha, locHistoricoDatasNivel(tIndex1, tIndex2, Nivel).campo3, 2, "E", 22)
                    supMontaLinha(locLinha, locHistoricoDatasNivel(tIndex1, tIndex2, Nivel).campo4, 20, "E", 25)
                    supMontaLinha(locLinha, locHistoricoDatasNivel(tIndex1, tIndex2, Nivel).campo1, 4, "D", 46)
                    ImprimeLinhaDetalhe(locLinha, "")
                End If
            Next
        Next

        tIndex2 = 0
        ' Called before locTotNivel is read. Its index 0 is never printed, so the list exists only
        ' when UBound is above 0, meaning there is at least one row from index 1.
        ClassificaArrayVerbaNivel(Nivel)
        If UBound(locTotNivel, 1) > 0 Then
            ' "Compl." and six spaces are the same length, so LocTipoValor lands in the same
            ' header column whether or not the complement column is shown.
            If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                glbItemSelect = "Compl."
            Else
                glbItemSelect = "      "
            End If
            ' The same header is written twice, at columns 1 and 68, because each locTotNivel row
            ' prints two items side by side on one line.
            supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
            supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)
            ImprimeLinhaDetalhe(locLinha, "<N>")
            tIndex2 = 0
            For tIndex1 = 1 To UBound(locTotNivel, 1)
                ' Left half of the row: campo2 code, campo1, campo5 flag and campo3 description.
                ' It is filled only when the campo4 value is not blank.
                If Trim(locTotNivel(tIndex1).campo4) <> "" Then
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo2, 4, "E", 1)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo1, 4, "D", 6)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo5, 1, "D", 11)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo3, 22, "E", 13)
                    If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                        ' A non-numeric complement is skipped rather than converted, so CDbl below
                        ' never sees text.
                        If IsNumeric(locTotNivel(tIndex1).campo6) Then
                            ' If the grouped format does not fit the 14-wide column, the plain
                            ' "0.00" format is used instead. For example, 1234567890.12 grouped is
                            ' "1,234,567,890.12" (16 characters), so it prints as "1234567890.12"
                            ' (13 characters).
                            If Len(VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo6), 2), "###,###,##0.00", 0, 0)) > 14 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(locTotNivel(tIndex1).campo6, "0.00", 0, 0), 14, "D", 36)
                            Else
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 14, "D", 36)
                            End If
                        End If
                    End If
                    ' Negative values are turned positive before formatting, so the column shows
                    ' only the magnitude. Val is used for the test, so non-numeric text counts as
                    ' 0 and takes the positive branch.
                    If Val(locTotNivel(tIndex1).campo4) < 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4), 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                    End If
                End If

                If Mid(locTotNivel(tIndex1).campo8, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                End If

                ' The right half uses campo7 to campo12 in the same roles as campo1 to campo6, at
                ' columns 68 to 120. A row can have only a left item, only a right item, or both.
                If Trim(locTotNivel(tIndex1).campo10) <> "" _
                Then
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo8, 4, "E", 68)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo7, 4, "D", 73)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo11, 1, "D", 77)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo9, 22, "E", 79)
                    If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                        If IsNumeric(locTotNivel(tIndex1).campo12) Then
                            If Len(VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo12), 2), "###,###,##0.00", 0, 0)) > 14 Then
                                supMontaLinha(locLinha, VB6Methods.Format6(locTotNivel(tIndex1).campo12, "0.00", 0, 0), 14, "D", 103)
                            Else
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 14, "D", 103)
                            End If
                        End If
                    End If
                    ' This side tests the sign with CDbl rather than Val, so campo10 text that is
                    ' not blank but is not numeric raises a conversion error here.
                    If CDbl(locTotNivel(tIndex1).campo10) < 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10), 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                    End If
                End If
                ' One call per array row prints both halves together. If both halves are blank,
                ' only the buffer as it stands is printed.
                ImprimeLinhaDetalhe(locLinha, "")
            Next

            'impressão de proventos, vantagens, descontos e liquido
            If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Or
                locLiquidoNivel(Nivel).Valor(1) <> 0 Then

                ' The net summary is built on one line: valor1 to valor4 of locLiquidoNivel at
                ' columns 12, 49, 81 and 118, each in an 18-wide grouped field. It is built when
                ' any of the four values, or Valor(1), is nonzero.
                supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor1, 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor2, 2), "###,###,###,##0.00", 0, 0), 18, "D", 49)
                supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor3, 2), "###,###,###,##0.00", 0, 0), 18, "D", 81)
                supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor4, 2), "###,###,###,##0.00", 0, 0), 18, "D", 118)
            End If

            ' In analytic mode the summary prints only when one of valor1 to valor4 is nonzero.
            ' Valor(1) alone does not cause it to print.
            If Not dadosSelecaoFuncionario.inAnalitico Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            Else
                If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 Or
                            locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            End If

            If tIndex2 > 0 Then
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If
                Else
                    ImprimeLinhaDetalhe(locLinha, "")

                End If
            End If
            ' Clears both group-code flags so that the Formadora list below writes its group codes
            ' again.
            Nome.Value = ""
            NomeQ.Value = ""

            ' Impressao da Formadora
            If CType(chkFormadora, VB6CheckBox).Value = 1 Then
                ' This Formadora list reads locTotNivelF with the same left and right split as
                ' locTotNivel. It is preceded by a blank line.
                ImprimeLinhaDetalhe(locLinha, "")
                tIndex2 = 0
                For tIndex1 = 1 To UBound(locTotNivelF, 1)
                    If Trim(locTotNivelF(tIndex1).campo4) <> "" _
                    Then
                        ' The left group code (campo2) is written only on the first non-blank left
                        ' item. Later rows leave that column empty, so the code appears once per
                        ' list.
                        If Trim(Nome.Value) = "" _
                        Then
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo2, 4, "E", 1)
                            Nome.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo5, 1, "D", 10)
                        ' The description is cut to 20 characters before it goes into the 22-wide
                        ' field.
                        supMontaLinha(locLinha, Mid(locTotNivelF(tIndex1).campo3, 1, 20), 22, "E", 13)
                        If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                            If (IsNumeric(locTotNivelF(tIndex1).campo6)) Then
                                If (Len(VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo6), 2), "###,###,##0.00", 0, 0)) > 16) Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(tIndex1).campo6, "0.00", 0, 0), 16, "D", 34)
                                Else
                                    supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 16, "D", 34)
                                End If
                            End If
                        End If
                        If Val(locTotNivelF(tIndex1).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4) * -1, 2), 15, "D", 51)
                        Else
                            ' This list uses a 15-wide value column at column 51. When the
                            ' funFormataValor text is longer than 15, the value is reprinted with
                            ' the plain "0.00" format.
                            If (Len(funFormataValor(CDbl(locTotNivelF(tIndex1).campo4), 2)) > 15) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(tIndex1).campo4, "0.00", 0, 0), 15, "D", 51)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4), 2), 15, "D", 51)
                            End If
                        End If
                    End If
                    If Trim(locTotNivelF(tIndex1).campo10) <> "" _
                    Then
                        ' Same once-only rule for the right-side group code (campo8), tracked by
                        ' NomeQ.
                        If Trim(NomeQ.Value) = "" _
                        Then
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo8, 4, "E", 68)
                            NomeQ.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo11, 1, "E", 77)
                        supMontaLinha(locLinha, Mid(locTotNivelF(tIndex1).campo9, 1, 22), 22, "E", 79)
                        If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                            If (IsNumeric((locTotNivelF(tIndex1).campo12))) Then
                                If (Len(VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo12), 2), "###,###,##0.00", 0, 0)) > 16) Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(tIndex1).campo12, "0.00", 0, 0), 16, "D", 101)
                                Else
                                    supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 16, "D", 101)
                                End If
                            End If
                        End If
                        If CDbl(locTotNivelF(tIndex1).campo10) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10) * -1, 2), 15, "D", 118)
                        Else
                            If (Len(funFormataValor(CDbl(locTotNivelF(tIndex1).campo10), 2)) > 15) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(locTotNivelF(tIndex1).campo10, "0.00", 0, 0), 15, "D", 118)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10), 2), 15, "D", 118)
                            End If
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
            End If

        End If

        ' Without separation of dismissed employees, the block ends here for level 0 when
        ' chkQuebra is checked. A form feed is printed, glbSaltouPagina is set so the next level
        ' does not request another jump, and the method returns without the trailing blank lines
        ' below.
        If CType(chkSepararDemitidos, VB6CheckBox).Value <> 1 Then
            If Nivel = 0 And CType(chkQuebra, VB6CheckBox).Value = 1 Then
                ImprimeLinhaDetalhe(Chr(12), "")
                glbSaltouPagina = True
                Exit Sub
            End If
        Else

            'repete, agora, para os demitidos
            tIndex2 = 0
            ' The dismissed-employee block reuses locTotNivel. After this call the loop below
            ' prints the rows left by ClassificaArrayVerbaNivelD instead of the active ones.
            ClassificaArrayVerbaNivelD(Nivel)
            If UBound(locTotNivel, 1) > 0 Then
                ' Set to a nonzero value only when this call yields at least one row. It decides
                ' below whether a combined general total is printed.
                flgS = True

                supMontaLinha(locLinha, Strings.Left(" Total Demitidos " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
                ' The dismissed count comes from qtde1, not reglidos. For example, qtde1 = 5
                ' prints "(5 funcionários)".
                supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).qtde1, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
                ImprimeLinhaDetalhe(locLinha, "<N>")

                If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)

                ImprimeLinhaDetalhe(locLinha, "<N>")

            End If

            tIndex2 = 0
            ' If ClassificaArrayVerbaNivelD produced no rows, UBound is 0 and this loop does not
            ' run. In that case there is no header and no rows. In this block the complement
            ' column has no length fallback.
            For tIndex1 = 1 To UBound(locTotNivel, 1)


                If Trim(locTotNivel(tIndex1).campo4) <> "" Then
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo2, 4, "E", 1)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo1, 4, "D", 6)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo5, 1, "D", 11)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo3, 22, "E", 13)
                    If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                        If IsNumeric(locTotNivel(tIndex1).campo6) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 14, "D", 36)
                        End If
                    End If
                    If Val(locTotNivel(tIndex1).campo4) < 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4), 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                    End If
                End If

                If Mid(locTotNivel(tIndex1).campo8, 1, 1) = "FORM" Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    Exit For
                End If

                If Trim(locTotNivel(tIndex1).campo10) <> "" Then
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo8, 4, "E", 68)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo7, 4, "D", 73)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo11, 1, "D", 77)
                    supMontaLinha(locLinha, locTotNivel(tIndex1).campo9, 22, "E", 79)
                    If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                        If IsNumeric(locTotNivel(tIndex1).campo12) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 14, "D", 103)
                        End If
                    End If
                    If CDbl(locTotNivel(tIndex1).campo10) < 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                    Else
                        supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10), 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                    End If
                End If
                ImprimeLinhaDetalhe(locLinha, "")

            Next

            'Parte que imprime o Total Líquido dos Demitidos
            If locLiquidoNivelD(Nivel).valor1 <> 0 Or locLiquidoNivelD(Nivel).valor2 <> 0 Or
                     locLiquidoNivelD(Nivel).valor3 <> 0 Or locLiquidoNivelD(Nivel).valor4 <> 0 Or
                locLiquidoNivelD(Nivel).Valor(1) <> 0 Then
                ' Net summary of the dismissed employees, from locLiquidoNivelD, using the same
                ' columns and rules as the active summary. A blank line is printed before it.
                ImprimeLinhaDetalhe(locLinha, "")
                supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor1, 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor2, 2), "###,###,###,##0.00", 0, 0), 18, "D", 49)
                supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor3, 2), "###,###,###,##0.00", 0, 0), 18, "D", 81)
                supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivelD(Nivel).valor4, 2), "###,###,###,##0.00", 0, 0), 18, "D", 118)
            End If

            If Not dadosSelecaoFuncionario.inAnalitico Then
                If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")
                End If
            Else
                ' As for the active summary, in analytic mode only valor1 to valor4 decide whether
                ' the line prints.
                If locLiquidoNivelD(Nivel).valor1 <> 0 Or locLiquidoNivelD(Nivel).valor2 <> 0 _
                    Or locLiquidoNivelD(Nivel).valor3 <> 0 Or locLiquidoNivelD(Nivel).valor4 <> 0 Then
                    ImprimeLinhaDetalhe(locLinha, "<N>")

                End If
            End If

            'FIM Parte que imprime o Total Líquido dos Demitidos

            If tIndex2 > 0 Then
                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        ImprimeLinhaDetalhe(locLinha, "")
                    End If
                Else
                    ImprimeLinhaDetalhe(locLinha, "")

                End If
            End If
            Nome.Value = ""
            NomeQ.Value = ""

            ' Impressao da Formadora
            If CType(chkFormadora, VB6CheckBox).Value = 1 Then
                ' In this Formadora list and in the general-total one, the complement column
                ' prints whenever campo6 or campo12 is numeric, whether or not
                ' chkListarComplemento is checked. The values go in 13-wide fields at columns 53
                ' and 120.
                ImprimeLinhaDetalhe(locLinha, "")
                tIndex2 = 0
                For tIndex1 = 1 To UBound(locTotNivelF, 1)
                    If Trim(locTotNivelF(tIndex1).campo4) <> "" Then
                        If Trim(Nome.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo2, 4, "E", 1)
                            Nome.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo5, 1, "D", 10)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo3, 22, "E", 13)
                        If IsNumeric(locTotNivelF(tIndex1).campo6) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 14, "D", 36)
                        End If
                        If Val(locTotNivelF(tIndex1).campo4) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4) * -1, 2), 13, "D", 53)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4), 2), 13, "D", 53)
                        End If
                    End If
                    If Trim(locTotNivelF(tIndex1).campo10) <> "" Then
                        If Trim(NomeQ.Value) = "" Then
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo8, 4, "E", 68)
                            NomeQ.Value = "F"
                        End If
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo11, 1, "E", 77)
                        supMontaLinha(locLinha, locTotNivelF(tIndex1).campo9, 22, "E", 79)
                        If IsNumeric(locTotNivelF(tIndex1).campo12) Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 14, "D", 103)
                        End If
                        If CDbl(locTotNivelF(tIndex1).campo10) < 0 Then
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10) * -1, 2), 13, "D", 120)
                        Else
                            supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10), 2), 13, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next
            End If
            ' A combined "Total Geral" prints only when dismissed rows existed (flgS). Otherwise
            ' the active block already carries the totals.
            If CType(chkSepararDemitidos, VB6CheckBox).Value = 1 And flgS Then
                ' AcumulaTotalNivelGeral(Nivel) runs first and ClassificaArrayVerbaNivel runs
                ' after it. The loop below then reads locTotNivel as these two calls leave it.
                AcumulaTotalNivelGeral(Nivel)

                tIndex2 = 0
                ClassificaArrayVerbaNivel(Nivel)
                supMontaLinha(locLinha, Strings.Left(" Total Geral " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
                ' The general count adds active and dismissed employees. For example, reglidos =
                ' 40 and qtde1 = 5 print "(45 funcionários)".
                supMontaLinha(locLinha, Strings.Left("(" & VB6Methods.Format6(locTabNiveis(Nivel).reglidos + locTabNiveis(Nivel).qtde1, "###,##0", 0, 0) & " funcionários)", 21), 21, "E", 45)
                ImprimeLinhaDetalhe(locLinha, "")
                If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                    glbItemSelect = "Compl."
                Else
                    glbItemSelect = "      "
                End If
                supMontaLinha(locLinha, "     Cod. R Descrição                     " & glbItemSelect & "       " & LocTipoValor, 65, "E", 1)
                supMontaLinha(locLinha, "    Cod. R Descrição                      " & glbItemSelect & "       " & LocTipoValor, 65, "E", 68)

                ImprimeLinhaDetalhe(locLinha, "<N>")
                tIndex2 = 0
                For tIndex1 = 1 To UBound(locTotNivel, 1)
                    If Trim(locTotNivel(tIndex1).campo4) <> "" Then
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo2, 4, "E", 1)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo1, 4, "D", 6)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo5, 1, "D", 11)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo3, 22, "E", 13)
                        If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                            If IsNumeric(locTotNivel(tIndex1).campo6) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 14, "D", 36)
                            End If
                        End If
                        If Val(locTotNivel(tIndex1).campo4) < 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                        Else
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo4), 2), "###,###,##0.00", 0, 0), 14, "D", 53)
                        End If
                    End If
                    If Mid(locTotNivel(tIndex1).campo8, 1, 1) = "FORM" Then
                        ImprimeLinhaDetalhe(locLinha, "")
                        Exit For
                    End If
                    If Trim(locTotNivel(tIndex1).campo10) <> "" Then
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo8, 4, "E", 68)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo7, 4, "D", 73)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo11, 1, "D", 77)
                        supMontaLinha(locLinha, locTotNivel(tIndex1).campo9, 22, "E", 79)
                        If CType(chkListarComplemento, VB6CheckBox).Value = 1 Then
                            If IsNumeric(locTotNivel(tIndex1).campo12) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 14, "D", 103)
                            End If
                        End If
                        If CDbl(locTotNivel(tIndex1).campo10) < 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10) * -1, 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                        Else
                            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivel(tIndex1).campo10), 2), "###,###,##0.00", 0, 0), 14, "D", 120)
                        End If
                    End If
                    ImprimeLinhaDetalhe(locLinha, "")
                Next

                '*** Impressao dos  TOTAIS LIQUIDO DO NIVEL GERAL
                supMontaLinha(locLinha, "PROVENTOS:", 10, "D", 1)
                ' Each general net figure is the field-by-field sum of the active and dismissed
                ' arrays. For example, a valor4 of 10,000.00 plus 1,500.00 prints a net of
                ' 11,500.00.
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor1 + locLiquidoNivelD(Nivel).valor1, 2), "###,###,###,##0.00", 0, 0), 18, "D", 12)
                supMontaLinha(locLinha, " VANTAGENS:", 11, "D", 37)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor2 + locLiquidoNivelD(Nivel).valor2, 2), "###,###,###,##0.00", 0, 0), 18, "D", 49)
                supMontaLinha(locLinha, " DESCONTOS:", 11, "D", 72)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor3 + locLiquidoNivelD(Nivel).valor3, 2), "###,###,###,##0.00", 0, 0), 18, "D", 81)
                supMontaLinha(locLinha, "LÍQUIDO:", 8, "D", 106)
                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(locLiquidoNivel(Nivel).valor4 + locLiquidoNivelD(Nivel).valor4, 2), "###,###,###,##0.00", 0, 0), 18, "D", 118)
                'FIM *** Impressao dos  TOTAIS LIQUIDO DO NIVEL GERAL

                If Not dadosSelecaoFuncionario.inAnalitico Then
                    If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                        ImprimeLinhaDetalhe(locLinha, "<N>")
                    End If
                Else
                    ' In analytic mode this line depends only on the active values in
                    ' locLiquidoNivel. A level whose only nonzero values are dismissed ones does
                    ' not print the general summary line.
                    If locLiquidoNivel(Nivel).valor1 <> 0 Or locLiquidoNivel(Nivel).valor2 <> 0 _
                        Or locLiquidoNivel(Nivel).valor3 <> 0 Or locLiquidoNivel(Nivel).valor4 <> 0 Then
                        ImprimeLinhaDetalhe(locLinha, "<N>")

                    End If
                End If

                ' Flags are reset again so that the general Formadora list writes its group codes
                ' once.
                Nome.Value = ""
                NomeQ.Value = ""
                ' The general Formadora list prints locTotNivelF with the same layout as the
                ' dismissed one above.
                If CType(chkFormadora, VB6CheckBox).Value = 1 Then
                    ImprimeLinhaDetalhe(locLinha, "")
                    tIndex2 = 0
                    For tIndex1 = 1 To UBound(locTotNivelF, 1)
                        If Trim(locTotNivelF(tIndex1).campo4) <> "" Then
                            If Trim(Nome.Value) = "" Then
                                supMontaLinha(locLinha, locTotNivelF(tIndex1).campo2, 4, "E", 1)
                                Nome.Value = "F"
                            End If
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo1, 4, "D", 6)
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo5, 1, "D", 10)
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo3, 22, "E", 13)
                            If IsNumeric(locTotNivelF(tIndex1).campo6) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo6), 2), "###,###,##0.00", 0, 0), 14, "D", 36)
                            End If
                            If Val(locTotNivelF(tIndex1).campo4) < 0 Then
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4) * -1, 2), 13, "D", 53)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo4), 2), 13, "D", 53)
                            End If
                        End If
                        If Trim(locTotNivelF(tIndex1).campo10) <> "" Then
                            If Trim(NomeQ.Value) = "" Then
                                supMontaLinha(locLinha, locTotNivelF(tIndex1).campo8, 4, "E", 68)
                                NomeQ.Value = "F"
                            End If
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo7, 4, "D", 73)
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo11, 1, "E", 77)
                            supMontaLinha(locLinha, locTotNivelF(tIndex1).campo9, 22, "E", 79)
                            If IsNumeric(locTotNivelF(tIndex1).campo12) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(CDbl(locTotNivelF(tIndex1).campo12), 2), "###,###,##0.00", 0, 0), 14, "D", 103)
                            End If
                            If CDbl(locTotNivelF(tIndex1).campo10) < 0 Then
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10) * -1, 2), 13, "D", 120)
                            Else
                                supMontaLinha(locLinha, funFormataValor(CDbl(locTotNivelF(tIndex1).campo10), 2), 13, "D", 120)
                            End If
                        End If
                        ImprimeLinhaDetalhe(locLinha, "")
                    Next
                End If


            End If

        End If

        ' Trailing separator line, under the same synthetic and analytic rule as the heading line.
        If Not dadosSelecaoFuncionario.inAnalitico Then
            If dadosSelecaoFuncionario.nrNivelTotalizacao >= Nivel Then
                ImprimeLinhaDetalhe(locLinha, "")
            End If
        Else
            ImprimeLinhaDetalhe(locLinha, "")
        End If

        ' Closing form feed for the new-page option, matching the one at the start of the block.
        If dadosSelecaoFuncionario.inOpcaoNovaPagina = True Then
            ImprimeLinhaDetalhe(Chr(12), "")
        End If

        ' When dismissed employees are separated, the jump to the end skips the level-0 page break
        ' on chkQuebra. In that mode this method never sets glbSaltouPagina.
        If CType(chkSepararDemitidos, VB6CheckBox).Value = 1 Then GoTo 100
        If Nivel = 0 And CType(chkQuebra, VB6CheckBox).Value = 1 Then
            ImprimeLinhaDetalhe(Chr(12), "")
            glbSaltouPagina = True
            Exit Sub
        End If
100:
    End Sub

#End Region

#End Region

End Class
