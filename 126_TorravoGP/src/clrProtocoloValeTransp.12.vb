' Prints the summary block of a voucher report for one lotação and level through supImprimeLinha,
' reading the glfResumoGeralLotacao matrix. In that matrix, each entry along the second dimension
' is one summary row: index 1 holds the tariff, 2 the voucher count, 3 the company code, 4 the
' line code, 5 the lotação key, and 6 and 7 employee counts. The routine walks the entries in
' order with control breaks on lotação and company. It prints subtotal lines whenever either
' changes and a closing pair after the loop. It reads and overwrites class-level fields such as
' glfEmp, glfImprime, glfTotalGeral and glfTotalQtd.
Imports System.Data.SqlClient
Imports SULibrary.modSUIMPRESSAO
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SUControls
Imports VBLibrary


Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Plot is the lotação key to summarise, and PNivel only labels the title. Only entries whose
    ''' key equals Plot and whose count is above zero are printed, so entries must arrive grouped by
    ''' company for each company to get a single subtotal.
    ''' </summary>
    Private Sub ImprimeResumoDoNivel(ByVal Plot As Object, ByVal PNivel As Object)
        Dim indLot As Object = Nothing
        Dim Total_ValorVale_Emp_Linha As Double = 0
        Dim Total_ValorVale_Emp_Geral As Double = 0
        Dim Total_ValorValeGeral_Geral_Lot As Double = 0
        Dim Total_ValorValeGeral_Lot As Double = 0
        Dim Total_ValorVale_Lot_Geral As Double = 0
        Dim Total_ValorVale_Lot_por_linha As Double = 0

        Dim Total_ValorValeGeral_Emp As Double = 0
        Dim Total_ValorValeGeral_Empresa As Double = 0
        Dim Total_ValorValeGeral_Geral As Double = 0
        Dim Total_ValorValeGeral_Linha As Double = 0

        Dim glfLotAnterior As String = ""
        Dim indEmp2 As Object = Nothing

        ' The block prints only when vouchers are broken by level, or when a header level is set
        ' and the break checkbox is ticked; otherwise nothing is printed or reset.
        If glfInQuebraVale > 0 Or (glfNivelCabecalho > 0 And chkPorQuebra.Value = 1) Then
            glbItemSelect = supTiraMascara(glfMascara, glfRetorno)

            ' Clears the tariff list and the report totals, so glfTotalGeral and glfTotalQtd end
            ' up holding only this summary's sums.
            Me.ListTarifa.Clear()
            glfTotalGeral = 0
            glfTotalQtd = 0

            supImprimeLinha(String6(141, "_"), "")
            ' When the value checkbox is not ticked, the VALOR heading becomes five spaces so
            ' later columns keep their positions; every value column below is blanked the same way
            ' with spaces of equal width.
            supImprimeLinha(Space(31) & "                                                                         PRECO  VALES        " & IIf(Me.chkImprimeValor.Value <> 1, "     ", "VALOR") & " Nr.Funcion.", "")

            If Plot <> "" Then
                supImprimeLinha("RESUMO  Nível " & PNivel, "")
            Else
                supImprimeLinha("RESUMO LOTAÇÃO Nível " & PNivel, "")
            End If

            supImprimeLinha(Space(5) & String6(9, " ") & "              EMPRESA                        LINHA                      TARIFA NO MES        " & IIf(Me.chkImprimeValor.Value <> 1, "     ", "TOTAL") & " linha/Geral", "")
            supImprimeLinha(String6(141, "_"), "")
            For indLot = 1 To VB6ArrayMethods.UBound6(glfResumoGeralLotacao, 2) Step 1
                If Plot = glfResumoGeralLotacao(5, indLot) And glfResumoGeralLotacao(2, indLot) > 0 Then

                    If glfLotAnterior <> glfResumoGeralLotacao(5, indLot) Then
                        If glfLotAnterior <> "" Then
                            ' On a new lotação, flushes the company and lotação subtotals of the
                            ' previous one, then zeroes every printed accumulator.
                            supImprimeLinha(String6(85, " ") & "Total EMPRESA......       " & Format6(Format6(Total_ValorValeGeral_Empresa, "#,##0"), "@@@@@") & " " & IIf(Me.chkImprimeValor.Value <> 1, "            ", Format6(Format6(Total_ValorValeGeral_Emp, "#,###,##0.00"), "@@@@@@@@@@@@")) & "  " & Format6(Format6(Total_ValorValeGeral_Linha, "###0"), "@@@@") & "  " & Format6(Format6(Total_ValorValeGeral_Geral, "###0"), "@@@@"), "")
                            supImprimeLinha(String6(85, " ") & "Total LOTAÇÃO......       " & Format6(Format6(Total_ValorValeGeral_Lot, "#,##0"), "@@@@@") & " " & IIf(Me.chkImprimeValor.Value <> 1, "            ", Format6(Format6(Total_ValorValeGeral_Geral_Lot, "#,###,##0.00"), "@@@@@@@@@@@@")) & "  " & Format6(Format6(Total_ValorVale_Lot_por_linha, "###0"), "@@@@") & "  " & Format6(Format6(Total_ValorVale_Lot_Geral, "###0"), "@@@@"), "")
                            supImprimeLinha("", "")

                            Total_ValorValeGeral_Geral_Lot = 0
                            Total_ValorValeGeral_Lot = 0
                            Total_ValorVale_Lot_Geral = 0
                            Total_ValorVale_Lot_por_linha = 0
                            Total_ValorValeGeral_Emp = 0
                            Total_ValorValeGeral_Empresa = 0
                            Total_ValorValeGeral_Geral = 0
                            Total_ValorValeGeral_Linha = 0
                        End If

                        glfLotAnterior = glfResumoGeralLotacao(5, indLot)
                        glbItemSelect = supEditaMascara(glfResumoGeralLotacao(5, indLot), glfMascara) & "-" & LeituraLotacao(supEditaMascara(glfResumoGeralLotacao(5, indLot), glfMascara))
                        ' The label is cut to 44 characters and padded, plus a separator space,
                        ' giving a 45-wide column; later rows of the same lotação print 45 blanks
                        ' instead so the company column stays aligned.
                        glfImprime = Mid(Trim(glbItemSelect), 1, 44) & Space(44 - Len6(Mid(Trim(glbItemSelect), 1, 44))) & " "
                        glfLotAnterior = glfResumoGeralLotacao(5, indLot)
                        ' Zeroing glfEmp makes the company break below fire on the first entry of
                        ' each lotação without printing a company total, because that total prints
                        ' only when glfEmp is nonzero.
                        glfEmp = 0
                    Else
                        glfImprime = Space(45)
                    End If

                    If glfEmp <> glfResumoGeralLotacao(3, indLot) Then
                        'total da empresa
                        If glfEmp <> 0 Then
                            ' Company subtotal: voucher count, money, then the per-line and
                            ' general employee counts summed for that company.
                            supImprimeLinha(String6(85, " ") & "Total .............       " & Format6(Format6(Total_ValorValeGeral_Empresa, "#,##0"), "@@@@@") & " " & IIf(Me.chkImprimeValor.Value <> 1, "            ", Format6(Format6(Total_ValorValeGeral_Emp, "#,###,##0.00"), "@@@@@@@@@@@@")) & "  " & Format6(Format6(Total_ValorValeGeral_Linha, "###0"), "@@@@") & "  " & Format6(Format6(Total_ValorValeGeral_Geral, "###0"), "@@@@"), "")
                            supImprimeLinha("", "")
                            Total_ValorValeGeral_Emp = 0
                            Total_ValorValeGeral_Empresa = 0
                            Total_ValorValeGeral_Geral = 0
                            Total_ValorValeGeral_Linha = 0
                        End If
                        glfEmp = glfResumoGeralLotacao(3, indLot)
                        glbItemSelect = CStr(glfEmp) & "-" & nomeEmpresa(glfResumoGeralLotacao(5, indLot), glfEmp)
                        ' 30 characters plus a space match the 31 blanks printed when the company
                        ' is unchanged.
                        glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 30) & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                    Else
                        glfImprime = glfImprime & Space(31)
                    End If

                    ' The line column is filled on every entry, cut or padded to 28 characters
                    ' plus a space.
                    If 1 = 1 Then
                        'linha
                        glbItemSelect = CStr(glfResumoGeralLotacao(4, indLot)) & "-" & NomeLinha1(glfResumoGeralLotacao(5, indLot), glfEmp, glfResumoGeralLotacao(4, indLot))
                        glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 28) & Space(28 - Len6(Mid(Trim(glbItemSelect), 1, 28))) & " "
                    End If

                    glfQtde = CDbl(glfResumoGeralLotacao(2, indLot))
                    glfFunc = CDbl(glfResumoGeralLotacao(6, indLot))
                    glfFuncPorLinha = CDbl(glfResumoGeralLotacao(7, indLot))
                    glfValorTarifa = glfResumoGeralLotacao(1, indLot)
                    ' The value is tariff times voucher count; for example, a tariff of 4.50 with
                    ' 44 vouchers gives 198.00.
                    glfValorTarifa = CDec(glfValorTarifa) * glfQtde

                    ' Format6 runs twice: first with the numeric pattern, then with an @ mask that
                    ' right-aligns the text in a fixed width, so 44 becomes three spaces followed
                    ' by 44 in five characters.
                    glfImprime = glfImprime & Format6(glfResumoGeralLotacao(1, indLot), "#,##0.00") & "  " & Format6(Format6(glfQtde, "#,##0"), "@@@@@") & "    " & IIf(Me.chkImprimeValor.Value <> 1, "         ", Format6(Format6(glfValorTarifa, "##,##0.00"), "@@@@@@@@@")) & "  " & Format6(Format6(glfFuncPorLinha, "###0"), "@@@@") & "  " & Format6(Format6(glfFunc, "###0"), "@@@@")
                    supImprimeLinha(glfImprime, "")

                    glfTotalQtd += glfQtde

                    ' Voucher counts feed both the company and lotação totals despite the Valor in
                    ' their names; the money sums are the _Emp and _Geral_Lot totals.
                    Total_ValorValeGeral_Empresa += glfQtde
                    Total_ValorValeGeral_Lot += glfQtde

                    Total_ValorVale_Emp_Linha += glfFunc
                    Total_ValorVale_Emp_Geral += glfFuncPorLinha

                    ' Employee counts feed the company totals here and the lotação totals two
                    ' lines below, each split into general and per-line.
                    Total_ValorValeGeral_Geral += glfFunc
                    Total_ValorValeGeral_Linha += glfFuncPorLinha

                    Total_ValorVale_Lot_Geral += glfFunc
                    Total_ValorVale_Lot_por_linha += glfFuncPorLinha

                    glfTotalGeral += glfValorTarifa
                    Total_ValorValeGeral_Geral_Lot += glfValorTarifa

                    Total_ValorValeGeral_Emp += glfValorTarifa

                    For indEmp2 = 1 To VB6ArrayMethods.UBound6(glfResumoEmpresa, 2) Step 1
                        ' Looks up the entry in glfResumoEmpresa with the same lotação key, line
                        ' and company; a key that edits to "0" is compared as a single space.
                        glfTeste = supEditaMascara(glfResumoGeralLotacao(5, indLot), glfMascaraVale)
                        If glfTeste = "0" Then
                            glfTeste = " "
                        End If
                        If glfTeste = glfResumoEmpresa(5, indEmp2) And glfResumoGeralLotacao(4, indLot) = glfResumoEmpresa(4, indEmp2) And glfResumoGeralLotacao(3, indLot) = glfResumoEmpresa(3, indEmp2) Then
                            Exit For
                        End If
                    Next indEmp2
                End If
            Next indLot

            ' Breaks flush only on change, so the last company and lotação subtotals are printed
            ' here after the loop.
            supImprimeLinha(String6(85, " ") & "Total EMPRESA......     " & Format6(Format6(Total_ValorValeGeral_Empresa, "##,##0"), "@@@@@@") & " " & IIf(Me.chkImprimeValor.Value <> 1, "            ", Format6(Format6(Total_ValorValeGeral_Emp, "#,###,##0.00"), "@@@@@@@@@@@@")) & "  " & Format6(Format6(Total_ValorValeGeral_Linha, "###0"), "@@@@") & "  " & Format6(Format6(Total_ValorValeGeral_Geral, "###0"), "@@@@"), "")
            supImprimeLinha(String6(85, " ") & "Total LOTAÇÃO......     " & Format6(Format6(Total_ValorValeGeral_Lot, "##,##0"), "@@@@@@") & " " & IIf(Me.chkImprimeValor.Value <> 1, "            ", Format6(Format6(Total_ValorValeGeral_Geral_Lot, "#,###,##0.00"), "@@@@@@@@@@@@")) & "  " & Format6(Format6(Total_ValorVale_Lot_por_linha, "###0"), "@@@@") & "  " & Format6(Format6(Total_ValorVale_Lot_Geral, "###0"), "@@@@"), "")
            supImprimeLinha(String6(141, "_"), "")
            ' Clears the shared per-row fields so later code does not see the values of the last
            ' printed entry.
            glfQtde = 0
            glfFunc = 0
            glfFuncPorLinha = 0
        End If

    End Sub

End Class
