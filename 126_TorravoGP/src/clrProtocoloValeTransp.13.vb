' Prints parts of a transport-voucher report: a summary of voucher rows grouped by organizational
' unit (lotação), then company, then line; the closing block for one employee; and navigation
' rules for the company grid. The summary walks the Lotacao records of one organogram level in
' code order. For each record it scans the shared array glfResumoGeralLotacao and prints detail
' rows with control breaks and subtotals. The employee block reads totals that other code
' accumulates in shared fields and zeroes them, so the next employee starts clean. All of this
' works through module-level fields (glf*, glb*) that the rest of the class sets and reads.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrProtocoloValeTransp
   Inherits SUControlador




   ''' <summary>
   ''' Array columns as used here: 1 tariff price, 2 voucher quantity, 3 company code, 4 line code,
   ''' 5 lotação code, 6 and 7 the two counts printed at the right. A lotação group ends its company
   ''' subtotal whenever column 3 changes, so rows need to be grouped by company within each lotação
   ''' to get one subtotal per company.
   ''' </summary>
   Private Sub ImprimeResumoGeralPorNivel(ByVal Plot As Object)
      Dim snpLotacao As DAORecordset
      Dim totalHoras As Double
      Dim totalHorasPorLinha As Double
      Dim totalHorasPorEmpresa As Double
      Dim totalHorasPorLotacao As Double
      Dim totalLinhasPorEmpresa As Double
      Dim totalLinhasPorLotacao As Double
      Dim totalGeralPorEmpresa As Double
      Dim totalGeralPorLotacao As Double
      Dim totalLinhasPorEmpresaGeral As Double
      Dim totalLinhasPorLotacaoGeral As Double
      Dim codLotacao As String = ""
      Dim idx As Object = Nothing, cont As Object = Nothing
      Dim exitLoop As Short

      Try
         ' Runs only when a voucher break or a header level is configured; otherwise nothing is
         ' printed.
         If glfInQuebraVale > 0 Or glfNivelCabecalho > 0 Then

            ' Pre-scan: if no row has both a non-blank lotação and a positive quantity, return
            ' before a page or header is produced.
            For idx = 1 To VB6ArrayMethods.UBound6(glfResumoGeralLotacao, 2)
               If Trim(CStr(glfResumoGeralLotacao(5, idx))) <> "" AndAlso glfResumoGeralLotacao(2, idx) > 0 Then
                  exitLoop = True
                  Exit For
               End If
            Next
            If Not exitLoop Then
               Exit Sub
            End If


            glbItemSelect = supTiraMascara(glfMascara, glfRetorno)


            ' The level defaults to 1 when glfNivelCabecalho is zero or negative. An Exit Sub here
            ' or below still runs the Finally block, which closes the recordset.
            If Not supCreateRecordset(String.Format("SELECT *" & vbNewLine &
                                  "                    FROM Lotacao" & vbNewLine &
                                  "                    WHERE Lotacao.cdOrganograma = {0}" & vbNewLine &
                                  "                        AND Lotacao.nrNivel = {1}" & vbNewLine &
                                  "                    ORDER BY Lotacao.CdLotacao",
                                  dadosSelecaoFuncionario.cdOrganograma,
                                  If(glfNivelCabecalho <= 0, 1, glfNivelCabecalho)),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLotacao) Then Exit Sub

            If snpLotacao.EOF Then Exit Sub

            ListTarifa.Clear()

            ' Grand totals are zeroed here, so the final Total Geral line covers only this
            ' summary.
            glfTotalGeral = 0
            glfTotalQtd = 0

            ' A new page is started unless the "somente" option is checked.
            If chkSomente.Value <> 1 Then
               supNovaPagina()
            End If

            Dim ls As String = VB6Methods.String6(141, "_")
            supImprimeLinha(ls, "")
            ' When chkImprimeValor is not 1, the value headings are replaced by spaces of the same
            ' width, so the columns stay aligned.
            ls = VB6Methods.String6(31, " ") & "                                                                         PREÇO  VALES        " & If(chkImprimeValor.Value <> 1, "     ", "VALOR") & " Nr.Funcion."
            supImprimeLinha(ls, "")
            ' Both labels are 17 characters wide, so either choice keeps the header columns in
            ' place.
            If Plot <> "" Then
               ls = "RESUMO(por nível)"
            Else
               ls = "LOTAÇÃO          "
            End If
            ls = ls & VB6Methods.String6(14, " ") & "              EMPRESA                        LINHA                      TARIFA NO MES        " & If(chkImprimeValor.Value <> 1, "     ", "TOTAL") & " linha/Geral"
            supImprimeLinha(ls, "")
            ls = VB6Methods.String6(141, "_")
            supImprimeLinha(ls, "")


            ' Lotações print in database order (CdLotacao). For each one the whole array is
            ' scanned, so rows within a lotação keep array order.
            While Not snpLotacao.EOF

               For idx = 1 To VB6ArrayMethods.UBound6(glfResumoGeralLotacao, 2)

                  ' Rows with zero or negative quantity are skipped entirely and add nothing to
                  ' any total.
                  If snpLotacao("cdLotacao").Value = glfResumoGeralLotacao(5, idx) AndAlso glfResumoGeralLotacao(2, idx) > 0 Then

                     ' codLotacao holds the raw, unmasked code of the previous group (set below),
                     ' so the comparison is against raw array values.
                     If codLotacao <> glfResumoGeralLotacao(5, idx) Then

                        ' Not the first group: the pending company and lotação subtotals are
                        ' flushed, and all eight accumulators are zeroed before the new lotação
                        ' starts.
                        If codLotacao <> "" Then

                           ls = VB6Methods.String6(85, " ") & "Total EMPRESA......      " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorEmpresaGeral, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(totalHorasPorEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorLotacao, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                           supImprimeLinha(ls, "")

                           ls = VB6Methods.String6(85, " ") & "Total LOTAÇÃO......      " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorLotacaoGeral, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(totalHorasPorLotacao, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorLotacao, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                           supImprimeLinha(ls, "")
                           ls = ""
                           supImprimeLinha(ls, "")

                           totalHorasPorLotacao = 0
                           totalLinhasPorLotacao = 0
                           totalLinhasPorEmpresa = 0
                           totalGeralPorLotacao = 0
                           totalHorasPorEmpresa = 0
                           totalLinhasPorEmpresaGeral = 0
                           totalLinhasPorLotacaoGeral = 0
                           totalGeralPorEmpresa = 0

                        End If

                        ' The masked code is used only to look up and display the description. The
                        ' raw code is stored back two lines later for the next comparison.
                        codLotacao = supEditaMascara(CStr(glfResumoGeralLotacao(5, idx)), glfMascara)
                        glbItemSelect = codLotacao & "-" & LeituraLotacao(codLotacao)
                        ' Truncates or pads to 44 characters plus one space, 45 in all, matching
                        ' Space(45) for continuation rows. For example, "01.02-ADMIN" (11
                        ' characters) gets 33 padding spaces.
                        glfImprime = Mid(Trim(glbItemSelect), 1, 44) & Space(44 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 44))) & " "
                        codLotacao = CStr(glfResumoGeralLotacao(5, idx))
                        ' Zeroing glfEmp forces a company break on the first row of the new
                        ' lotação. Because glfEmp is then 0, the company subtotal is not printed a
                        ' second time.
                        glfEmp = 0
                     Else
                        glfImprime = Space(45)
                     End If

                     If glfEmp <> glfResumoGeralLotacao(3, idx) Then
                        ' A nonzero previous company means a company group just ended, so its
                        ' subtotal is printed and its four accumulators are reset.
                        If glfEmp Then

                           ls = VB6Methods.String6(85, " ") & "Total EMPRESA......      " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorEmpresaGeral, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(totalHorasPorEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorLotacao, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                           supImprimeLinha(ls, "")

                           ls = ""
                           supImprimeLinha(ls, "")

                           totalGeralPorLotacao = 0
                           totalLinhasPorEmpresaGeral = 0
                           totalHorasPorEmpresa = 0
                           totalGeralPorEmpresa = 0

                        End If
                        glfEmp = glfResumoGeralLotacao(3, idx)
                        glbItemSelect = CStr(glfEmp) & "-" & nomeEmpresa(glfResumoGeralLotacao(5, idx), glfEmp)
                        ' The company column is 30 characters plus a space, matching Space(31)
                        ' when the company repeats.
                        glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 30) & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                     Else
                        glfImprime = glfImprime & Space(31)
                     End If

                     ls = glfResumoGeralLotacao(4, idx)
                     ' The line name is looked up by lotação, company and line code, then cut or
                     ' padded to 28 characters plus a space.
                     glbItemSelect = ls & "-" & NomeLinha1(glfResumoGeralLotacao(5, idx), glfEmp, ls)
                     glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 28) & Space(28 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 28))) & " "

                     glfQtde = glfResumoGeralLotacao(2, idx)
                     glfFunc = glfResumoGeralLotacao(6, idx)
                     glfFuncPorLinha = glfResumoGeralLotacao(7, idx)

                     glfValorTarifa = glfResumoGeralLotacao(1, idx)
                     ' Row value = price × quantity; for example, 4.50 × 22 vouchers gives 99.00.
                     glfValorTarifa = glfValorTarifa * glfQtde

                     glfImprime = glfImprime & VB6Methods.Format6(glfResumoGeralLotacao(1, idx), "#,##0.00", 0, 0) & " " & VB6Methods.Format6(VB6Methods.Format6(glfQtde, "#,##0", 0, 0), "@@@@@", 0, 0) & "    " & If(chkImprimeValor.Value <> 1, "         ", VB6Methods.Format6(VB6Methods.Format6(glfValorTarifa, "##,##0.00", 0, 0), "@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncPorLinha, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFunc, "###0", 0, 0), "@@@@", 0, 0)

                     supImprimeLinha(glfImprime, "")
                     ' Quantity feeds the grand, company and lotação counts. Columns 6 and 7 and
                     ' the row value feed their company, lotação and grand accumulators in
                     ' parallel.
                     glfTotalQtd += glfQtde
                     totalLinhasPorEmpresaGeral += glfQtde
                     totalLinhasPorLotacaoGeral += glfQtde
                     totalHoras += glfFunc
                     totalHorasPorLinha += glfFuncPorLinha
                     totalGeralPorEmpresa += glfFunc
                     totalGeralPorLotacao += glfFuncPorLinha
                     totalLinhasPorEmpresa += glfFunc
                     totalLinhasPorLotacao += glfFuncPorLinha

                     glfTotalGeral += glfValorTarifa
                     totalHorasPorLotacao += glfValorTarifa
                     totalHorasPorEmpresa += glfValorTarifa

                     For cont = 1 To VB6ArrayMethods.UBound6(glfResumoEmpresa, 2)
                        ' The masked code "0" is mapped to a single space before it is compared
                        ' with glfResumoEmpresa column 5.
                        glfTeste = supEditaMascara(CStr(glfResumoGeralLotacao(5, idx)), glfMascaraVale)
                        If glfTeste = "0" Then
                           glfTeste = " "
                        End If
                        If (glfTeste = glfResumoEmpresa(5, cont)) And
                          (glfResumoGeralLotacao(4, idx) = glfResumoEmpresa(4, cont)) And
                          (glfResumoGeralLotacao(3, idx) = glfResumoEmpresa(3, cont)) Then
                           Exit For
                        End If
                     Next
                  End If
               Next

               snpLotacao.MoveNext()

            End While


            ' The last lotação's subtotals are printed after the loop, since no later group
            ' triggers them. These lines use six-digit count fields instead of five.
            ls = VB6Methods.String6(85, " ") & "Total EMPRESA......     " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorEmpresaGeral, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(totalHorasPorEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorLotacao, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalGeralPorEmpresa, "###0", 0, 0), "@@@@", 0, 0)
            supImprimeLinha(ls, "")

            ls = VB6Methods.String6(85, " ") & "Total LOTAÇÃO......     " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorLotacaoGeral, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(totalHorasPorLotacao, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorLotacao, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalLinhasPorEmpresa, "###0", 0, 0), "@@@@", 0, 0)
            supImprimeLinha(ls, "")
            ls = ""
            supImprimeLinha(ls, "")

            ls = VB6Methods.String6(141, "_")
            supImprimeLinha(ls, "")
            ls = VB6Methods.String6(85, " ") & "Total Geral........     " & VB6Methods.Format6(VB6Methods.Format6(glfTotalQtd, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & If(chkImprimeValor.Value <> 1, "            ", VB6Methods.Format6(VB6Methods.Format6(glfTotalGeral, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0)) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalHorasPorLinha, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(totalHoras, "###0", 0, 0), "@@@@", 0, 0)
            supImprimeLinha(ls, "")

         End If
      Finally
         ' Closes the recordset on every exit path, including the early returns inside the Try
         ' block.
         If snpLotacao IsNot Nothing Then
            snpLotacao.Close()
         End If
      End Try
   End Sub

   ''' <summary>
   ''' Closes one employee's block: it prints the situation, the Total line built through glbColumns
   ''' 11, 14 and 15, and the page control, then zeroes glfTotal, glfQuantidade and glfCdMatricula.
   ''' </summary>
   Private Sub ImprimeTotalFuncionario(ByRef snpRelatorio As DAORecordset)
      Dim ls As String

      ' With no accumulated total nothing is printed, but the per-employee state is still reset,
      ' so the next employee starts clean.
      If glfTotal = 0 Then
         glfQuantidade = 0
         glfCdMatricula = ""
         glfQtdLinhasIndividual = 1
         Exit Sub
      End If

      ' Combined layout: employees share the page, and a page jump happens when space runs out.
      ' Otherwise each employee gets a fixed-height individual block.
      If OptConjunto.Value Then
         If chkSomente.Value <> 1 Then
            imprimeSituacao(glfCdMatricula, glfSqContrato, lblDtInicioPeriodo.Caption, lblDtFimPeriodo.Caption, snpRelatorio)

            glfImprimeCabecalho = 0

            ' Fewer than 4 lines left cannot hold the signature and total lines, so a page jump
            ' and a header reprint are flagged.
            If glbLinhasRestantes < 4 Then
               glbSaltouPagina = True
               glfImprimeCabecalho = True
               glfSaltarDePagina = True
            End If

            ImprimeLinhaDetalhe("", "", snpRelatorio)

            ls = VB6Methods.String6(22, " ")
            ls = ls & "Assinatura:______________________________                    Total.........."
            ImprimeLinhaDetalhe(ls, "<N><CR>", snpRelatorio)

            glbColunas(11).dsTexto = VB6Methods.Format6(glfQuantidade, "###,##0", 0, 0) : glbColunas(14).dsTexto = " "

            ' In the combined layout the value column is filled only when value printing is on;
            ' the individual layout below always fills it.
            If chkImprimeValor.Value = 1 Then
               glbColunas(15).dsTexto = VB6Methods.Format6(glfTotal, "###,##0.00", 0, 0)
            End If

            supMontaImprimeLinhaDetalhe()

            ' A form feed is sent and the headers reprinted only when no level break is already in
            ' progress. The page counters are then cleared so the flag fires once.
            If glfSaltarDePagina And glfInQuebrouNivel = False Then

               supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")

               ImprimeCabecConjunto()

               ImprimeNomeLotacoes(glfNivelCabecalho)

               glfQtdPorPagina = 0
               glfSaltarDePagina = 0

            Else
               ImprimeLinhaDetalhe("", "", snpRelatorio)
               ImprimeLinhaDetalhe("", "", snpRelatorio)

            End If
         End If
         glfTotal = 0
         glfQuantidade = 0
         glfCdMatricula = ""
      Else
         If chkSomente.Value <> 1 Then
            imprimeSituacao(glfCdMatricula, glfSqContrato, lblDtInicioPeriodo.Caption, lblDtFimPeriodo.Caption, snpRelatorio)

            ' Pads with blank lines until the counter passes glfTotalLinhas, so every individual
            ' block has the same height. For example, a counter of 3 with a limit of 5 prints
            ' three blank lines.
            While glfQtdLinhasIndividual <= glfTotalLinhas
               ImprimeLinhaDetalhe("", "", snpRelatorio)
               glfQtdLinhasIndividual += 1
            End While

            ImprimeLinhaDetalhe("", "", snpRelatorio)
            ImprimeLinhaDetalhe("", "", snpRelatorio)

            ls = "__________________________________" & VB6Methods.String6(49, " ") & "Total.........."
            ImprimeLinhaDetalhe(ls, "<N><CR>", snpRelatorio)
            glbColunas(11).dsTexto = VB6Methods.Format6(glfQuantidade, "###,##0", 0, 0) : glbColunas(14).dsTexto = " "
            glbColunas(15).dsTexto = VB6Methods.Format6(glfTotal, "###,##0.00", 0, 0)
            supMontaImprimeLinhaDetalhe()

            ImprimeLinhaDetalhe(glfNm, "<N>", snpRelatorio)
            ls = VB6Methods.String6(132, "_")
            ImprimeLinhaDetalhe(ls, "", snpRelatorio)
            ImprimeLinhaDetalhe("", "", snpRelatorio)
            ' Counts blocks per page. Starting from 0, the third employee sets the page-jump flag
            ' and restarts the count at 1.
            If glfQtdPorPagina >= 2 Then
               glfQtdPorPagina = 0
               glfSaltarDePagina = True
            End If
            glfQtdPorPagina += 1
         End If
         glfTotal = 0
         glfQuantidade = 0
         glfCdMatricula = ""
      End If
      ' Restores the line counter for the next employee on every path that prints.
      glfQtdLinhasIndividual = 1
   End Sub

   ''' <summary>
   ''' Delegates cell edits to the shared grid handler; any exception is passed to supTrataErro
   ''' instead of propagating.
   ''' </summary>
   Public Sub trgEmpresa_CellChange()
      Try
         supTGCellChange(trgEmpresa)
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Public Sub trgEmpresa_Click()
      Try
         ' Keeps focus off non-editable columns: 2 goes back to 1, and 4 goes back to 3. Column 3
         ' is allowed only when that row's campo1 in glfMatrizEmpresa is non-blank.
         Select Case Me.trgEmpresa.ColumnIndex
            Case 2
               Me.trgEmpresa.ColumnIndex = 1
            Case 3
               If glfMatrizEmpresa(Me.trgEmpresa.RowIndex).campo1 = "" Then
                  Me.trgEmpresa.ColumnIndex = 1
               End If
            Case 4
               Me.trgEmpresa.ColumnIndex = 3
         End Select
      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub
End Class
