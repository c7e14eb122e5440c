' Writes the Excel version of the budget balance report (RREO Annex I) for the selected months. It
' builds the header and footer tag string and prints the title block. It then prints the receipts
' section, the refinancing credit lines, the deficit and grand total rows and the prior-year
' balances block, and finally the expense section, the closing text and the column sizing. Almost
' everything it reads or writes lives in fields rather than locals: the glf* amounts, the row
' cursor glfLinhaXLS and the open recordsets. Each block adds its amounts into the running
' glfTotal* fields before the next subtotal prints, so the order of the blocks is what makes
' subtotals (III), (V), (VII) and (X) add up. Before most rows, a three-row look-ahead decides
' whether to start a new page and reprint the column header.
Imports Microsoft.Office.Interop
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Produces the whole spreadsheet in one pass and returns nothing. A cancellation jumps to
    ''' Fim_XLS. A failed query instead leaves through Exit Sub, without reaching the finishing
    ''' steps after Fim_XLS.
    ''' </summary>
    Private Sub ImprimeRelatorioXLS2015()
        Dim strCabEsq As String = ""
        Dim strFilho As String = ""
        ' rdoTotal receives the second RelLRFSuperavit query, whose forecast sums fill column 5 of
        ' the superávit and reopening rows; it is closed after the prior-year block.
        Dim rdoTotal As DAORecordset
        Dim curAcumCorrente As Decimal
        Dim curAcumInativ As Decimal
        Dim curAcumPensao As Decimal
        ' curVlSaldoOrcExerAnterior ends up holding the Previsao sum of the first RelLRFSuperavit
        ' query. Depending on the exercise, it feeds column 5 of the prior-year balances row alone
        ' or together with the inactive accumulation.
        Dim curVlSaldoOrcExerAnterior As Decimal
        Dim curVlReabCredAdicional As Decimal
        Dim curVlSuperavitUtilizadoCA As Decimal
        Dim curVlSuperavitUtilizadoCAPrevisao As Decimal
        Dim curVlReabCredAdicionalPrevisao As Decimal
        ' dtInicio and dtFinal bound the reporting period. They are rebuilt with the same formula
        ' near the end, for the additional-information call.
        Dim dtInicio As Date
        Dim dtFinal As Date


        ' glfTemIntra starts False on every run and this method never sets it True. The separate
        ' intra-budget page near the end therefore appears only when one of the methods called in
        ' between sets it.
        glfTemIntra = False

        ' Value cells use the font passed as glfFonteXLS: 7 normally, and 6 when the final month
        ' is December. That is the case in which the expense rows gain a thirteenth column for
        ' unprocessed payables, so the sheet holds one more column.
        glfFonteXLS = 7

        ' Val turns the month text into a number, so "12" and "12 " both select the smaller font,
        ' while the later test against the literal "12" compares strings.
        If Val(glfDtMesFinal) = 12 Then
            glfFonteXLS = 6
        End If

        ' The period starts on the first day of the initial month of glbExercicio.
        ' fugRetornaUltimoDiaMes is handed the first day of the final month to obtain the end
        ' date. Both strings are built as day/month/year; for example, month "03" in exercise 2015
        ' becomes "01/03/2015".
        dtInicio = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        dtFinal = fugRetornaUltimoDiaMes("01" & "/" & glfDtMesFinal & "/" & glbExercicio)
        ' glfPeriodoAnual is True only when the final month is 12, whatever the initial month is.
        glfPeriodoAnual = (CInt(glfDtMesFinal) = 12)

        'Início das configurações XLS
        strCabEsq = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"

        ' The header string collects layout tags in sequence: margin and orientation tags first,
        ' then the right header with page counters and date and time placeholders, then the left
        ' footer built from ObterInformacoesRodape. Each tag's closing ">" must stay paired with
        ' its opening when the text is edited.
        strCabEsq = strCabEsq & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & _
                                 "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        strCabEsq = strCabEsq & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' fugPublicaTB receives the assembled tag string together with the exercise, the period
        ' dates and glfCdUG. It returns the string that the signer publication and the spreadsheet
        ' initialization calls below work with.
        strCabEsq = fugPublicaTB(strCabEsq, glbExercicio, 4, 5, 1, dtInicio, dtFinal, glfCdUG)

        ' AndAlso binds tighter than OrElse, so outside report-generation mode the block runs
        ' without calling either function on this line. In generation mode the signer publication
        ' must return True, and the result of supXLSInicializaRelatorio must pass the comparison
        ' with zero, before anything is printed. When the whole condition fails the method does
        ' nothing, not even the Fim_XLS steps, which sit inside this block.
        If Not glfGeracaoRelatorio OrElse FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.enuExcel, strCabEsq) AndAlso _
           (Not supXLSInicializaRelatorio(glfCdRelatorio, strCabEsq, True)) = 0 Then

            'para não zeraros valores
            glfValores = New clsContainer
            ' Five named slots for inscribed unprocessed payables are declared. In this method
            ' only X_Inscritos_RP_NP is written, at the December expense subtotal. Insert adds the
            ' row that FieldByName later reads and writes.
            glfValores.AddField("X_Inscritos_RP_NP", enuContainerDataType.TipoEstatico)
            glfValores.AddField("XI_Inscritos_RP_NP", enuContainerDataType.TipoEstatico)
            glfValores.AddField("XII_Inscritos_RP_NP", enuContainerDataType.TipoEstatico)
            glfValores.AddField("XIII_Inscritos_RP_NP", enuContainerDataType.TipoEstatico)
            glfValores.AddField("XIV_Inscritos_RP_NP", enuContainerDataType.TipoEstatico)

            glfValores.Insert()

            ' Registers the event handler object with the spreadsheet layer before the first cell
            ' is written.
            Call supXLSTratadorEventos(New clsXLSTrataEventos)

            ' glfLinhaXLS is the shared row cursor and subXLSPulaLinha advances it. That is why
            ' every border call made after a skip addresses glfLinhaXLS - 1, the row just filled.
            glfLinhaXLS = 2

            'imprime o nome do cliente
            subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glfUFPrefeitura, glfLinhaXLS, 1, "C")
            ' Title lines are centred and merged across columns 1 to 10, the full width of the
            ' receipts table.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
            subXLSPulaLinha(1, glfLinhaXLS)

            'imprime o titulo do relatório
            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("Balanço Orçamentário", glfLinhaXLS, 1, "C", , enuXLS.xlsBold)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C")
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The period line has three forms. When the period description contains "Bimestre", it
            ' names month 1 through the final month with the year, then the bimester made of the
            ' final month and the one before it; for final month 4 that is months 1 to 4 with
            ' bimester 3 to 4. A single-month period prints that month and the year. Any other
            ' range names month 1 through the final month, followed by the initial-to-final range.
            If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") Then
                Call subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & _
                                          " " & Year(glbDtMovimento) & "/Bimestre " & _
                                          Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & _
                                          "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), _
                                         glfLinhaXLS, 1, "C")
            ElseIf glfDtMesInicial = glfDtMesFinal Then
                ' The year on the period line always comes from glbDtMovimento, not from
                ' glbExercicio.
                Call subXLSImprimeCelula(Trim(funMesExtenso(glfDtMesFinal)) & " de " & Year(glbDtMovimento), _
                                                     glfLinhaXLS, 1, "C")
            Else
                Call subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & _
                                                     " " & Year(glbDtMovimento) & "/Meses " & _
                                                     Trim(funMesExtenso(Val(glfDtMesInicial))) & _
                                                     "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), _
                                                     glfLinhaXLS, 1, "C")
            End If

            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10)
            ' Two rows are skipped so that a blank row separates the title block from the legal
            ' reference line.
            subXLSPulaLinha(2, glfLinhaXLS)

            ' The legal reference wording depends on the movement year: one text before 2008,
            ' another up to 2016, and the "Anexo 1" wording from 2017 on.
            If Year(glbDtMovimento) < 2008 Then
                Call subXLSImprimeCelula("LRF, Art.52, inciso I, alíneas ""a"" e ""b"" do inciso II e §1º - Anexo I", _
                 glfLinhaXLS, 1, "E", glfFonteXLS)
            ElseIf Year(glbDtMovimento) <= 2016 Then
                Call subXLSImprimeCelula("RREO - ANEXO I(LRF, Art.52, inciso I, alíneas ""a"" e ""b"" do inciso II e §1º)", _
                 glfLinhaXLS, 1, "E", glfFonteXLS)
            Else
                Call subXLSImprimeCelula("RREO - Anexo 1 (LRF, Art. 52, inciso I, alíneas ""a"" e ""b"" do inciso II e §1º)", _
                 glfLinhaXLS, 1, "E", glfFonteXLS)
            End If

            ' The reference text is merged only over columns 1 to 8, so that column 10 stays free
            ' for the unit label on the same row.
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)

            ' The thousands option takes precedence. Otherwise movement years before 2006 print
            ' "R$", and later years print "R$ 1,00" up to exercise 2016 and "Em Reais" after that.
            ' Every amount below is divided by glfValor, so this label has to agree with that
            ' divisor.
            If glfChkMilharesValue = 1 Then
                Call subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 10, "D", glfFonteXLS)
            Else
                If Year(glbDtMovimento) < 2006 Then
                    Call subXLSImprimeCelula("R$", glfLinhaXLS, 10, "D", glfFonteXLS)
                ElseIf Year(glbDtMovimento) >= 2006 Then
                    ' The outer test uses the movement year, while the choice between the two
                    ' later labels uses glbExercicio.
                    Call subXLSImprimeCelula(If(glbExercicio <= 2016, "R$ 1,00", "Em Reais"), glfLinhaXLS, 10, "D", glfFonteXLS)
                End If
            End If

            'Fim das configurações XLS

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The receipt totals read on the first data row, glfTotalPrevisaoIni and the others,
            ' are not assigned anywhere earlier in this method. They must therefore be in place
            ' after these two calls, as must the recordsets walked by the loops below.
            Call TotalizaReceitaDespesa()
            Call GeraSQLIndireta()

            ' glfCancelado is cleared here and not changed again in this method; the expense
            ' subtotal block further down runs only while it is still False.
            glfCancelado = False
            ' glfReceitaDespesaXLS is set before every call to ImprimeCabecalhoXLS2015: 1 here for
            ' receipts, 2 for expenses, 3 for the intra-budget page.
            glfReceitaDespesaXLS = 1

            Call ImprimeCabecalhoXLS2015()

            'Impressão das Receitas Exceto Intra-Orçamentárias
            glfQuadroXLS = 1

            ' Row (I) carries seven values: initial forecast, updated forecast, realized in the
            ' period, period percent, realized to date, percent to date and the remaining balance.
            ' The label spans columns 1 to 3.
            Call subXLSImprimeCelula("RECEITAS (EXCETO INTRA-ORÇAMENTÁRIAS)(I)", glfLinhaXLS, 1, "E", glfFonteXLS, enuXLS.xlsBold)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

            ' Each value is divided by glfValor when printed, while the stored totals stay in full
            ' units for later arithmetic.
            Call subXLSImprimeCelula(glfTotalPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfTotalPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfTotalArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)

            glfPercen = 0

            ' The percentage stays at zero when the updated forecast is zero, which avoids a
            ' division by zero. For example, 250 realized against a forecast of 1000 prints 25.
            If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100

            Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, enuXLS.xlsBold, , , , , enuXLS.xlsFormat4Dec)
            ' Column 8 comes from ObterValorTotalReceitasRealizadasAteBimestre. Column 9's
            ' percentage and column 10's balance use glfTotalArrecadadoAno, so the three agree
            ' only when that function returns the same total.
            Call subXLSImprimeCelula(ObterValorTotalReceitasRealizadasAteBimestre / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)

            glfPercen = 0

            If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100

            Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, enuXLS.xlsBold, , , , , enuXLS.xlsFormat4Dec)

            ' Balance still to be realized is the updated forecast minus the amount realized in
            ' the year; for example, 1000 - 600 = 400.
            glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
            Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)

            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' The finished row gets vertical borders from column 3 to column 10.
            Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)

            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

            ' Merges two recordsets keyed by the concatenated levels Nivel1 & Nivel2 & Nivel3:
            ' snpReceita always, and snpReceitaInd while glfReceitaInd is True. Equal keys print
            ' as one row with both sides summed, and a smaller key on either side prints alone.
            ' Keys are compared as strings, so both recordsets must be ordered consistently with
            ' that comparison for rows to pair.
            Do While Not snpReceita.EOF

                ' A cancellation jumps to Fim_XLS and skips every later section. The indirect
                ' recordset is still closed, and in generation mode the sheet is still sized and
                ' finalized.
                If glbRelatorioCancelado Then
                    GoTo Fim_XLS
                End If

                ' Page-break look-ahead compares the page index of the current row with that of
                ' the row three further down. With 50 rows per page and the cursor at 48,
                ' Int(48/50) = 0 and Int(51/50) = 1. The difference of 1 counts as True, so a new
                ' page with a fresh column header starts. At row 40 both give 0 and printing
                ' continues.
                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                ' An integer used as a condition is True whenever it is nonzero, so any page
                ' difference triggers the break.
                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then

                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()

                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                ' glfNivel is the merge key; for example, levels 1, 1 and 0 give "110".
                glfNivel = snpReceita("Nivel1").Value & snpReceita("Nivel2").Value & snpReceita("Nivel3").Value

                If glfReceitaInd Then

                    ' Equal keys mean the direct and indirect rows describe the same account, so
                    ' they are combined into a single printed line and both recordsets advance.
                    If glfNivel = snpReceitaInd("Nivel1").Value & snpReceitaInd("Nivel2").Value & snpReceitaInd("Nivel3").Value Then

                        ' Indentation follows the depth of the code. Nivel2 and Nivel3 both zero
                        ' put the label in column 1 in bold; only Nivel3 zero puts it in column 2;
                        ' anything deeper goes to column 3. For example, 1.2.0 lands in column 2
                        ' and 1.2.3 in column 3.
                        If snpReceita("Nivel2").Value = 0 And snpReceita("Nivel3").Value = 0 Then
                            glfColuna = 1
                        ElseIf snpReceita("Nivel3").Value = 0 Then
                            glfColuna = 2
                        Else
                            glfColuna = 3
                        End If

                        ' A null amount on either side counts as zero before the two sources are
                        ' added, so 500 plus a null gives 500.
                        glfVlPrevisaoIni = If(IsNull(snpReceita("vlPrevisaoInicial").Value), 0, snpReceita("vlPrevisaoInicial").Value) + _
                                           If(IsNull(snpReceitaInd("vlPrevisaoInicial").Value), 0, snpReceitaInd("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = If(IsNull(snpReceita("vlPrevistaAno").Value), 0, snpReceita("vlPrevistaAno").Value) + _
                                           If(IsNull(snpReceitaInd("vlPrevistaAno").Value), 0, snpReceitaInd("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value) + _
                                             If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value) + _
                                             If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)


                        'Imprime o plano de contas na linha atual
                        If glfGeracaoRelatorio Then
                            ' In generation mode the label is the description dsCatEconomica.
                            ' Otherwise the dotted code, such as "1.2.0", is printed.
                            Call subXLSImprimeCelula(snpReceita("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        Else
                            Call subXLSImprimeCelula(snpReceita("Nivel1").Value & "." & snpReceita("Nivel2").Value & "." & snpReceita("Nivel3").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        End If

                        ' The label cell is merged from its indent column through column 3, so the
                        ' text can run across the unused indent columns.
                        Call subXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3)

                        ' Every detail row subtracts the matching ...R field (glfVlPrevisaoIniR
                        ' and the others), fields this method never assigns. With those at zero,
                        ' the row shows the recordset amounts unchanged.
                        glfVlCalculo = (glfVlPrevisaoIni - glfVlPrevisaoIniR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlArrecadadoBim - glfVlArrecadadoBimR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        ' Percentages and the balance use the same net figures. With a net updated
                        ' forecast of 1000, 150 in the period and 600 in the year, columns 7, 9
                        ' and 10 show 15, 60 and 400.
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        ' After a match both cursors move. Once snpReceitaInd reaches EOF the flag
                        ' drops, so the remaining snpReceita rows go through the plain branch
                        ' without touching the exhausted recordset.
                        snpReceitaInd.MoveNext()
                        snpReceita.MoveNext()

                        If snpReceitaInd.EOF Then
                            glfReceitaInd = False
                        End If

                    ElseIf glfNivel < snpReceitaInd("Nivel1").Value & snpReceitaInd("Nivel2").Value & snpReceitaInd("Nivel3").Value Then
                        If snpReceita("Nivel2").Value = 0 And snpReceita("Nivel3").Value = 0 Then
                            glfColuna = 1
                        ElseIf snpReceita("Nivel3").Value = 0 Then
                            glfColuna = 2
                        Else
                            glfColuna = 3
                        End If

                        glfVlPrevisaoIni = If(IsNull(snpReceita("vlPrevisaoInicial").Value), 0, snpReceita("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = If(IsNull(snpReceita("vlPrevistaAno").Value), 0, snpReceita("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value)


                        If glfGeracaoRelatorio Then
                            Call subXLSImprimeCelula(snpReceita("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        Else
                            Call subXLSImprimeCelula(snpReceita("Nivel1").Value & "." & snpReceita("Nivel2").Value & "." & snpReceita("Nivel3").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        End If

                        glfVlCalculo = (glfVlPrevisaoIni - glfVlPrevisaoIniR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlArrecadadoBim - glfVlArrecadadoBimR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        ' Only snpReceita advances; the waiting indirect row is compared again on
                        ' the next pass.
                        snpReceita.MoveNext()

                    ElseIf (glfNivel) > (snpReceitaInd("Nivel1").Value & snpReceitaInd("Nivel2").Value & snpReceitaInd("Nivel3").Value) Then
                        If snpReceitaInd("Nivel2").Value = 0 And snpReceitaInd("Nivel3").Value = 0 Then
                            glfColuna = 1
                        ElseIf snpReceitaInd("Nivel3").Value = 0 Then
                            glfColuna = 2
                        Else
                            glfColuna = 3
                        End If

                        glfVlPrevisaoIni = If(IsNull(snpReceitaInd("vlPrevisaoInicial").Value), 0, snpReceitaInd("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = If(IsNull(snpReceitaInd("vlPrevistaAno").Value), 0, snpReceitaInd("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)


                        If glfGeracaoRelatorio Then
                            Call subXLSImprimeCelula(snpReceitaInd("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        Else
                            Call subXLSImprimeCelula(snpReceitaInd("Nivel1").Value & "." & snpReceitaInd("Nivel2").Value & "." & snpReceitaInd("Nivel3").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                        End If

                        Call subXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3)

                        glfVlCalculo = (glfVlPrevisaoIni - glfVlPrevisaoIniR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfVlCalculo = (glfVlArrecadadoBim - glfVlArrecadadoBimR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        glfPercen = 0
                        If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                            glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                        End If
                        Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                        glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                        ' Only the indirect cursor moves. snpReceita stays on its row, so the
                        ' outer loop continues even though this pass consumed nothing from it.
                        snpReceitaInd.MoveNext()

                        If snpReceitaInd.EOF Then
                            glfReceitaInd = False
                        End If

                    End If
                Else

                    ' Without indirect receipts, each snpReceita row is printed as it stands, with
                    ' the same column, null and net rules as the merged branches.
                    If (snpReceita("Nivel2").Value = 0 And snpReceita("Nivel3").Value = 0) Then
                        glfColuna = 1
                    ElseIf snpReceita("Nivel3").Value = 0 Then
                        glfColuna = 2
                    Else
                        glfColuna = 3
                    End If

                    glfVlPrevisaoIni = If(IsNull(snpReceita("vlPrevisaoInicial").Value), 0, snpReceita("vlPrevisaoInicial").Value)
                    glfVlPrevisaoAno = If(IsNull(snpReceita("vlPrevistaAno").Value), 0, snpReceita("vlPrevistaAno").Value)
                    glfVlArrecadadoBim = If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)
                    glfVlArrecadadoAno = If(IsNull(snpReceita("vlArrecadadoAno").Value), 0, snpReceita("vlArrecadadoAno").Value)


                    If glfGeracaoRelatorio Then
                        Call subXLSImprimeCelula(snpReceita("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                    Else
                        Call subXLSImprimeCelula(snpReceita("Nivel1").Value & "." & snpReceita("Nivel2").Value & "." & snpReceita("Nivel3").Value, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                    End If

                    Call subXLSAgrupaCelulas(glfLinhaXLS, If(glfColuna = 1, 1, If(glfColuna = 2, 2, 3)), glfLinhaXLS, 3)

                    glfVlCalculo = (glfVlPrevisaoIni - glfVlPrevisaoIniR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = (glfVlArrecadadoBim - glfVlArrecadadoBimR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfPercen = 0

                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                        glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    End If
                    Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                    glfVlCalculo = (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                        glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    End If
                    Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    snpReceita.MoveNext()

                End If

                ' The row cursor moves after whichever branch ran, so each pass of the loop writes
                ' exactly one sheet row.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)
            Loop


            ' When snpReceita ends before snpReceitaInd, the leftover indirect rows are printed
            ' here in the same layout. Each is labelled by its description, whatever the mode.
            If glfReceitaInd Then

                Do While Not snpReceitaInd.EOF

                    If glbRelatorioCancelado Then
                        GoTo Fim_XLS
                    End If

                    ' The same three-row look-ahead guards each leftover row.
                    glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                    glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                    If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                        Call subXLSNovaPagina(glfLinhaXLS)
                        Call ImprimeCabecalhoXLS2015()
                    End If

                    glfVlPrevisaoIni = 0
                    glfVlPrevisaoAno = 0
                    glfVlArrecadadoBim = 0
                    glfVlArrecadadoAno = 0
                    glfVlCalculo = 0


                    If snpReceitaInd("Nivel2").Value = 0 And snpReceitaInd("Nivel3").Value = 0 Then
                        glfColuna = 1
                    ElseIf snpReceitaInd("Nivel3").Value = 0 Then
                        glfColuna = 2
                    Else
                        glfColuna = 3
                    End If

                    glfVlPrevisaoIni = If(IsNull(snpReceitaInd("vlPrevisaoInicial").Value), 0, snpReceitaInd("vlPrevisaoInicial").Value)
                    glfVlPrevisaoAno = If(IsNull(snpReceitaInd("vlPrevistaAno").Value), 0, snpReceitaInd("vlPrevistaAno").Value)
                    glfVlArrecadadoBim = If(IsNull(snpReceitaInd("vlArrecadadoBim").Value), 0, snpReceitaInd("vlArrecadadoBim").Value)
                    glfVlArrecadadoAno = If(IsNull(snpReceitaInd("vlArrecadadoAno").Value), 0, snpReceitaInd("vlArrecadadoAno").Value)

                    Call subXLSImprimeCelula(snpReceitaInd("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                    Call subXLSAgrupaCelulas(glfLinhaXLS, If(glfColuna = 1, 1, If(glfColuna = 2, 2, 3)), glfLinhaXLS, 3)
                    glfVlCalculo = (glfVlPrevisaoIni - glfVlPrevisaoIniR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = (glfVlArrecadadoBim - glfVlArrecadadoBimR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                        glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    End If
                    Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                    glfVlCalculo = (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then
                        glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    End If
                    Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    snpReceitaInd.MoveNext()

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)


                Loop
            End If


            ' When the cursor stands exactly on row 9 after the receipt rows, the column header is
            ' printed at that position.
            If glfLinhaXLS = 9 Then
                Call ImprimeCabecalhoXLS2015()
            End If

            'Receita Intra-Orçamentária
            glfColuna = 1

            ' The rest of the report, all expense output included, runs only if no cancellation
            ' was requested during the receipt loops.
            If glbRelatorioCancelado = False Then
                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                ' The two label variants differ only by a space. Similar pairs follow for later
                ' rows, chosen by generation mode.
                If glfGeracaoRelatorio Then
                    strFilho = "RECEITAS (INTRA-ORÇAMENTÁRIAS)(II)"
                Else
                    strFilho = "RECEITAS (INTRA-ORÇAMENTÁRIAS) (II)"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, 1, "E", 6, enuXLS.xlsBold)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' Row (II) uses the intra-budget receipt fields. glfColuna is 1, so every cell of
                ' the row is bold.
                Call subXLSImprimeCelula(glfVlPrevisaoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoIntraAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0
                ' Same zero guard as row (I), now on the intra updated forecast.
                If glfVlPrevisaoIntraAno <> 0 Then glfPercen = (glfVlArrecadadoIntraBim / glfVlPrevisaoIntraAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula((glfVlArrecadadoIntraAno) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0
                If glfVlPrevisaoIntraAno <> 0 Then glfPercen = (glfVlArrecadadoIntraAno / glfVlPrevisaoIntraAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                ' Intra balance is the updated forecast minus realized to date; for example, 100 -
                ' 70 = 30.
                Call subXLSImprimeCelula((glfVlPrevisaoIntraAno - glfVlArrecadadoIntraAno) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)

                'Total das Receitas(III)
                glfTotalPrevisaoIni = glfTotalPrevisaoIni + glfVlPrevisaoIntraIni
                ' Intra receipts are added to the running totals only after row (I) was printed
                ' from them. From here the glfTotal* fields hold I + II; for example, 900 plus 100
                ' gives 1000 on subtotal (III).
                glfTotalPrevisaoAno = glfTotalPrevisaoAno + glfVlPrevisaoIntraAno
                glfTotalArrecadadoBim = glfTotalArrecadadoBim + glfVlArrecadadoIntraBim
                glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlArrecadadoIntraAno

                If glfLinhaXLS = 9 Then
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfColuna = 1

                ' Subtotal (III) prints those combined totals, with column 8 taken from the total
                ' itself rather than from the realized-to-date function.
                Call subXLSImprimeCelula("SUBTOTAL DAS RECEITAS(III)=(I+II)", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                Call subXLSImprimeCelula(glfTotalPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfTotalArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno

                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                ' The subtotal row gets a top border across all ten columns, setting it off from
                ' the detail rows above.
                Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, enuXLS.xlsBordaSuperior, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                'Operações de Crédito de Refinanciamento(IV)
                glbSQL = "SELECT SUM(vlSuperavit) + SUM(vlReabCredAdicionalRealizado) AS vlTotal, "
                ' The query sums RelLRFSuperavit for every month up to the final month,
                ' numerically, through Val.
                glbSQL = glbSQL & " SUM(vlPrevisao + vlReabCredAdicionalPrevito) AS Previsao"
                glbSQL = glbSQL & " FROM RelLRFSuperavit "
                glbSQL = glbSQL & " WHERE dtMes <= " & Val(glfDtMesFinal)

                ' If the recordset cannot be opened, the method returns immediately, without
                ' reaching Fim_XLS.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.AbertoSomenteLeitura, glbPlataforma) Then Exit Sub

                curVlSaldoOrcExerAnterior = If(IsNull(glbSnapShot("vlTotal").Value), 0, glbSnapShot("vlTotal").Value)
                curVlSaldoOrcExerAnterior = If(IsNull(glbSnapShot("Previsao").Value), 0, glbSnapShot("Previsao").Value)

                ' glbSnapShot is the recordset that supCreateRecordset fills when no target is
                ' given; the closing-text query reuses it later, so it is closed right after
                ' reading.
                Call glbSnapShot.Close()

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                glfColuna = 1

                Call subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO-REFINANCIAMENTO(IV)", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' Row (IV) totals every refinancing row, whatever its levels.
                Do While Not snpReceitaRefinan.EOF
                    glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                    glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                    glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                    glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    snpReceitaRefinan.MoveNext()
                Loop

                ' Corrections reduce only the initial forecast; the other three columns come
                ' straight from snpReceitaRefinan.
                Do While Not snpReceita211Correcao.EOF
                    glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)
                    snpReceita211Correcao.MoveNext()
                Loop

                ' The correction recordset is rewound because each of the following sub-rows walks
                ' it again. The count check avoids moving on an empty recordset.
                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                'Total acumulado para o cálculo de déficit
                'antes dos itens de previsões e valores totais
                glfTotalPrevisaoIni = glfTotalPrevisaoIni + glfVlPrevisaoIni
                ' Adding row (IV) makes glfTotal* hold III + IV, which row (V) prints.
                glfTotalPrevisaoAno = glfTotalPrevisaoAno + glfVlPrevisaoAno
                glfTotalArrecadadoBim = glfTotalArrecadadoBim + glfVlArrecadadoBim
                glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlArrecadadoAno

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0



                ' snpReceitaRefinan is rewound before each filtered pass. The RecordCount check
                ' skips MoveFirst when the recordset has no rows.
                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If

                Do While Not snpReceitaRefinan.EOF

                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                      snpReceitaRefinan("Nivel3").Value = 1 And (snpReceitaRefinan("Nivel4").Value = 5 Or snpReceitaRefinan("Nivel4").Value = 1 Or _
                      snpReceitaRefinan("Nivel4").Value = 4) Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If
                    snpReceitaRefinan.MoveNext()
                Loop


                Do While Not snpReceita211Correcao.EOF
                    ' Corrections use the same level filter as the amounts they adjust, so each
                    ' line's initial forecast is reduced only by its own corrections.
                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                       snpReceita211Correcao("Nivel3").Value = 1 And (snpReceita211Correcao("Nivel4").Value = 5 Or snpReceita211Correcao("Nivel4").Value = 1 Or _
                       snpReceita211Correcao("Nivel4").Value = 4) Then
                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                ' Level-2 lines put the label in column 2 merged to column 3; the level-3 lines
                ' below write their label in column 3 without a merge.
                glfColuna = 2

                Call subXLSImprimeCelula("Operações de Crédito Internas", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If


                Do While Not snpReceitaRefinan.EOF

                    ' Internal Mobiliária takes only Nivel4 5 under 2.1.1.
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                     snpReceitaRefinan("Nivel3").Value = 1 And snpReceitaRefinan("Nivel4").Value = 5 Then


                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If
                    snpReceitaRefinan.MoveNext()

                Loop

                Do While Not snpReceita211Correcao.EOF

                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                     snpReceita211Correcao("Nivel3").Value = 1 And snpReceita211Correcao("Nivel4").Value = 5 Then


                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)

                    End If

                    snpReceita211Correcao.MoveNext()

                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                glfColuna = 3

                ' Generation mode prints the shorter label, since the parent line above already
                ' names the internal group.
                If glfGeracaoRelatorio Then
                    strFilho = "Mobiliária"
                Else
                    strFilho = "Mobiliária Interna"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If


                Do While Not snpReceitaRefinan.EOF

                    ' Internal Contratual takes Nivel4 1 or 4 under 2.1.1, so together with
                    ' Mobiliária it covers exactly the rows of the internal line.
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                     snpReceitaRefinan("Nivel3").Value = 1 And (snpReceitaRefinan("Nivel4").Value = 1 Or _
                     snpReceitaRefinan("Nivel4").Value = 4) Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If

                    snpReceitaRefinan.MoveNext()

                Loop


                Do While Not snpReceita211Correcao.EOF

                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                     snpReceita211Correcao("Nivel3").Value = 1 And (snpReceita211Correcao("Nivel4").Value = 1 Or _
                     snpReceita211Correcao("Nivel4").Value = 4) Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)

                    End If

                    snpReceita211Correcao.MoveNext()

                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                If glfGeracaoRelatorio Then
                    strFilho = "Contratual"
                Else
                    strFilho = "Contratual Interna"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If

                Do While Not snpReceitaRefinan.EOF

                    ' The external line takes 2.1.2 with Nivel4 2 or 3, and its two children split
                    ' it into 2 (Mobiliária) and 3 (Contratual).
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                     snpReceitaRefinan("Nivel3").Value = 2 And (snpReceitaRefinan("Nivel4").Value = 2 Or snpReceitaRefinan("Nivel4").Value = 3) Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If

                    snpReceitaRefinan.MoveNext()

                Loop

                Do While Not snpReceita211Correcao.EOF

                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                     snpReceita211Correcao("Nivel3").Value = 2 And (snpReceita211Correcao("Nivel4").Value = 2 Or snpReceita211Correcao("Nivel4").Value = 3) Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)

                    End If

                    snpReceita211Correcao.MoveNext()

                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                glfColuna = 2

                Call subXLSImprimeCelula("Operações de Crédito Externas", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If

                Do While Not snpReceitaRefinan.EOF

                    ' External Mobiliária takes only Nivel4 2 under 2.1.2.
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                     snpReceitaRefinan("Nivel3").Value = 2 And snpReceitaRefinan("Nivel4").Value = 2 Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If
                    snpReceitaRefinan.MoveNext()
                Loop

                Do While Not snpReceita211Correcao.EOF

                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                     snpReceita211Correcao("Nivel3").Value = 2 And snpReceita211Correcao("Nivel4").Value = 2 Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)

                    End If

                    snpReceita211Correcao.MoveNext()

                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If

                glfColuna = 3

                If glfGeracaoRelatorio Then
                    strFilho = "Mobiliária"
                Else
                    strFilho = "Mobiliária Externa"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0

                If snpReceitaRefinan.RecordCount >= 1 Then
                    snpReceitaRefinan.MoveFirst()
                End If


                Do While Not snpReceitaRefinan.EOF

                    ' External Contratual takes only Nivel4 3 under 2.1.2.
                    If snpReceitaRefinan("Nivel1").Value = 2 And snpReceitaRefinan("Nivel2").Value = 1 And _
                       snpReceitaRefinan("Nivel3").Value = 2 And snpReceitaRefinan("Nivel4").Value = 3 Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni + If(IsNull(snpReceitaRefinan("vlPrevisaoInicial").Value), 0, snpReceitaRefinan("vlPrevisaoInicial").Value)
                        glfVlPrevisaoAno = glfVlPrevisaoAno + If(IsNull(snpReceitaRefinan("vlPrevistaAno").Value), 0, snpReceitaRefinan("vlPrevistaAno").Value)
                        glfVlArrecadadoBim = glfVlArrecadadoBim + If(IsNull(snpReceitaRefinan("vlArrecadadoBim").Value), 0, snpReceitaRefinan("vlArrecadadoBim").Value)
                        glfVlArrecadadoAno = glfVlArrecadadoAno + If(IsNull(snpReceitaRefinan("vlArrecadadoAno").Value), 0, snpReceitaRefinan("vlArrecadadoAno").Value)

                    End If

                    snpReceitaRefinan.MoveNext()

                Loop

                Do While Not snpReceita211Correcao.EOF


                    If snpReceita211Correcao("Nivel1").Value = 2 And snpReceita211Correcao("Nivel2").Value = 1 And _
                        snpReceita211Correcao("Nivel3").Value = 2 And snpReceita211Correcao("Nivel4").Value = 3 Then

                        glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)

                    End If

                    snpReceita211Correcao.MoveNext()

                Loop

                If (snpReceita211Correcao.RecordCount > 0) Then
                    snpReceita211Correcao.MoveFirst()
                End If


                glfColuna = 3

                If glfGeracaoRelatorio Then
                    strFilho = "Contratual"
                Else
                    strFilho = "Contratual Externa"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSImprimeCelula(glfVlPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)
                Call subXLSImprimeCelula(glfVlArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlPrevisaoAno - glfVlArrecadadoAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                glfColuna = 1

                ' Row (V) prints glfTotal*, which by now include rows I, II and IV.
                Call subXLSImprimeCelula("SUBTOTAL COM REFINANCIAMENTO(V)=(III+IV)", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                Call subXLSImprimeCelula(glfTotalPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0

                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                Call subXLSImprimeCelula(glfTotalArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                glfPercen = 0
                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100
                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , enuXLS.xlsFormat4Dec)

                glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, enuXLS.xlsBordaSuperior, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                If glfGeracaoRelatorio Then
                    strFilho = "DÉFICIT(VI)"
                Else
                    strFilho = "DÉFICIT (VI)"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                glfVlCalculo = 0
                ' glfValorTotalRealizado keeps the realized total before any deficit is added. It
                ' is the realized figure passed to subImpremeValoresDeficit at the end.
                glfValorTotalRealizado = glfTotalArrecadadoAno

                ' The deficit test subtracts liquidated expenses plus unprocessed payables from
                ' realized receipts. Intra liquidations are added explicitly, because
                ' glfTotalLiquidadoAno receives them only at expense subtotal (X). For example,
                ' with realized 1000, liquidated 1050, intra 30 and unprocessed 20: 1000 - (1080 +
                ' 20) = -100, so the deficit cell is filled.
                glfTotalLiquidadoAno2015 = glfTotalLiquidadoAno + glfVlLiquidadoIntraAno
                glfDeficitSuperavit = glfTotalArrecadadoAno - (glfTotalLiquidadoAno2015 + glfTotalNaoProcessado)

                glfVlCalculo = glfDeficitSuperavit

                ' locLinhaDeficit records, in a class field, the sheet row of the deficit line.
                locLinhaDeficit = glfLinhaXLS

                ' Only a negative result prints a value, and that value comes from
                ' ObterValorDeficit rather than from the difference just computed. It is added to
                ' glfTotalArrecadadoAno, so the percentage and balance on row (VII) include it. A
                ' surplus leaves a dash up to 2016 and a blank afterwards.
                If glfVlCalculo < 0 Then
                    glfVlCalculo = ObterValorDeficit
                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlCalculo
                Else

                    Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 8, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                End If


                ' The other deficit columns always show the placeholder: a dash up to exercise
                ' 2016, a blank from 2017.
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 4, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 5, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 6, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 7, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 9, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "-", " "), glfLinhaXLS, 10, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, enuXLS.xlsBordaInferior, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                If glfGeracaoRelatorio Then
                    strFilho = "TOTAL(VII)=(V+VI)"
                Else
                    strFilho = "TOTAL (VII) = (V + VI)"
                End If

                ' locLinhaGeralReceita records the sheet row of the grand total.
                locLinhaGeralReceita = glfLinhaXLS

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)


                ' Row (VII) is shaded. Columns 4 to 6 reuse the (V) totals, because the deficit is
                ' added only on the realized side.
                Call subXLSImprimeCelula(glfTotalPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , glfMascaraXLS)
                Call subXLSImprimeCelula(glfTotalArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , glfMascaraXLS)

                glfPercen = 0

                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , enuXLS.xlsFormat4Dec)

                ' Column 8 again comes from ObterValorTotalReceitasRealizadasAteBimestre. Columns
                ' 9 and 10 use glfTotalArrecadadoAno, which by now includes any deficit.
                Call subXLSImprimeCelula(ObterValorTotalReceitasRealizadasAteBimestre / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , glfMascaraXLS)

                glfPercen = 0

                If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100

                Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , enuXLS.xlsFormat4Dec)

                glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , enuXLS.xlsShadeColor15, , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, enuXLS.xlsBordaInferior, , , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                If (glfLinhaProxXLS - glfLinhaAtualXLS) Then
                    Call subXLSNovaPagina(glfLinhaXLS)
                    Call ImprimeCabecalhoXLS2015()
                End If

                ' The five Decimal locals passed here are printed below and assigned nowhere else
                ' in this method, so the prior-year figures shown come from this call.
                Call subCalculaSaldoExerciciosAnteriores(glfDtMesInicial, glfDtMesFinal, glfCdUG, curAcumCorrente, curVlSuperavitUtilizadoCA, curVlReabCredAdicional, curAcumPensao, curAcumInativ)

                If glfGeracaoRelatorio Then
                    strFilho = "SALDOS DE EXERCÍCIOS ANTERIORES"
                Else
                    ' Outside generation mode, exercises up to 2016 get the long caption on one
                    ' line; generation mode splits it onto a second row further down.
                    strFilho = If(glbExercicio <= 2016, "SALDOS DE EXERCÍCIOS ANTERIORES (UTILIZADOS PARA CRÉDITOS ADICIONAIS)", "SALDOS DE EXERCÍCIOS ANTERIORES")
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' Column 8 of the balances row is superávit used plus reopened credits; for
                ' example, 300 + 200 = 500.
                Call subXLSImprimeCelula((curVlSuperavitUtilizadoCA + curVlReabCredAdicional) / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                ' From 2017, column 4 shows the pension accumulation and column 5 the saldo plus
                ' the inactive accumulation. Earlier years print a dash in column 4 and the saldo
                ' alone in column 5.
                If glbExercicio >= 2017 Then
                    Call subXLSImprimeCelula(curAcumPensao / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula((curVlSaldoOrcExerAnterior + curAcumInativ) / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Else
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , )
                    Call subXLSImprimeCelula(curVlSaldoOrcExerAnterior / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                End If

                Call subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , )

                ' The balance column is a dash from 2017 on. Up to 2016 it is forecast minus
                ' realized; for example, 800 - 500 = 300.
                If glbExercicio >= 2017 Then
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                Else
                    Call subXLSImprimeCelula((curVlSaldoOrcExerAnterior - (curVlSuperavitUtilizadoCA + curVlReabCredAdicional)), glfLinhaXLS, 10, "C", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                End If


                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' In generation mode up to 2016, the parenthetical part of the caption gets its
                ' own merged row, which adds one row to the block.
                If glfGeracaoRelatorio And glbExercicio <= 2016 Then
                    Call subXLSImprimeCelula("(UTILIZADOS PARA CRÉDITOS ADICIONAIS)", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                    Call subXLSPulaLinha(1, glfLinhaXLS)
                End If

                ' This second query uses IIF conditional sums. Only the forecast sums vlPrevisao
                ' and vlReabCredAdicionalPrevito are read from it, and they stay zero when no row
                ' comes back. On failure the method returns without reaching Fim_XLS.
                If Not supCreateRecordset("Select SUM(vlSuperavit) AS vlSuperavit" & _
                                      " , SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & " , vlPrevisao, 0)) AS vlPrevisao" & _
                                      " , SUM(vlReabCredAdicionalRealizado) AS vlReabCredAdicionalRealizado" & _
                                      " , SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & " ," & _
                                      "vlReabCredAdicionalPrevito, 0)) AS vlReabCredAdicionalPrevito" & _
                                      " FROM RelLRFSuperavit " & _
                                      " WHERE dtMes <= " & Val(glfDtMesFinal), _
                             0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.AbertoSomenteLeitura, _
                             glbPlataforma, rdoTotal) Then Exit Sub

                If Not rdoTotal.EOF Then
                    curVlSuperavitUtilizadoCAPrevisao = If(IsNull(rdoTotal("vlPrevisao").Value), _
                                                            0, rdoTotal("vlPrevisao").Value)
                    curVlReabCredAdicionalPrevisao = If(IsNull(rdoTotal("vlReabCredAdicionalPrevito").Value), _
                                                         0, rdoTotal("vlReabCredAdicionalPrevito").Value)

                End If

                Do While Not Me.snpReceita211Correcao.EOF
                    glfVlPrevisaoIni = glfVlPrevisaoIni - If(IsNull(snpReceita211Correcao("vlCorrecao").Value), 0, snpReceita211Correcao("vlCorrecao").Value)
                    Me.snpReceita211Correcao.MoveNext()
                Loop

                ' From 2017, an RPPS row is inserted between the balances row and the superávit
                ' row. It carries the pension and inactive accumulations in columns 4 and 5 and
                ' dashes elsewhere.
                If glbExercicio >= 2017 Then
                    Call subXLSImprimeCelula("Recursos Arrecadados em Exercícios Anteriores - RPPS", glfLinhaXLS, 2, "E", 6, , , , , , , , , 1)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                    Call subXLSImprimeCelula(curAcumPensao / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula(curAcumInativ / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, , , , , , )
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, , , , , , )
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 8, "C", glfFonteXLS, , , , , , )
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, , , , , , )
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, , , , , , )
                    Call subXLSPulaLinha(1, glfLinhaXLS)
                End If

                ' The superávit row puts realized in column 8 and forecast in column 5, with
                ' wording that changes from 2017. Up to 2016, column 10 holds forecast minus
                ' realized.
                Call subXLSImprimeCelula(If(glbExercicio <= 2016, "Superávit Financeiro", "Superávit Financeiro Utilizado para Créditos Adicionais"), glfLinhaXLS, 2, "E", 6, , , , , , , , , 1)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                Call subXLSImprimeCelula(curVlSuperavitUtilizadoCA / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula(curVlSuperavitUtilizadoCAPrevisao / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, , , , , , )
                If glbExercicio >= 2017 Then
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, , , , , , glfMascaraXLS)
                Else
                    Call subXLSImprimeCelula((curVlSuperavitUtilizadoCAPrevisao - curVlSuperavitUtilizadoCA), glfLinhaXLS, 10, "C", glfFonteXLS, , , , , , glfMascaraXLS)
                End If

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' The reopening row follows the same layout as the superávit row, using the
                ' reopening realized and forecast amounts.
                Call subXLSImprimeCelula("Reabertura de Créditos Adicionais", glfLinhaXLS, 2, "E", 6, , , , , , , , , 1)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                Call subXLSImprimeCelula(curVlReabCredAdicional / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula(curVlReabCredAdicionalPrevisao / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, , , , , , )
                Call subXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, , , , , , )
                If glbExercicio >= 2017 Then
                    Call subXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, , , , , , glfMascaraXLS)
                Else
                    Call subXLSImprimeCelula((curVlReabCredAdicionalPrevisao - curVlReabCredAdicional), glfLinhaXLS, 10, "C", glfFonteXLS, , , , , , glfMascaraXLS)
                End If

                ' The closing border ends at the reopening row. It reaches 4 rows up from 2017,
                ' covering the extra RPPS row, and 3 rows up before that.
                Call subXLSPoeBordas(glfLinhaXLS - If(glbExercicio >= 2017, 4, 3), 1, glfLinhaXLS, 10, enuXLS.xlsBordaInferior, , , enuXLS.xlsBordaVertical)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' rdoTotal is closed only after both of its forecast values have been printed.
                rdoTotal.Close()

                ' A forced page break separates receipts from expenses, and the expense header
                ' follows with glfReceitaDespesaXLS set to 2.
                Call subXLSNovaPagina(glfLinhaXLS)

                glfReceitaDespesaXLS = 2
                Call ImprimeCabecalhoXLS2015()

                If Val(glfDtMesFinal) = 12 Then
                    glfFonteXLS = 6
                End If

                'Imprime as Despesas

                glfQuadroXLS = 2

                ' Expense detail rows come from ImprimeDespesaXLS2015, followed by the contingency
                ' reserve lines. The RPPS reserve line is added only up to exercise 2016.
                Call ImprimeDespesaXLS2015()
                Call TrataReservaContingencia()

                If glbExercicio <= 2016 Then
                    Call TrataReservaRPPS2015(True)
                End If

                If glfGeracaoRelatorio Then
                    strFilho = "DESPESAS (INTRA-ORÇAMENTÁRIAS)(IX)"
                Else
                    strFilho = "DESPESAS (INTRA-ORÇAMENTÁRIAS) (IX)"
                End If

                Call subXLSImprimeCelula(strFilho, glfLinhaXLS, 1, "E", 6, enuXLS.xlsBold)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' Row (IX) has up to ten value columns. They are initial and updated budget,
                ' committed in the period and to date, updated budget minus committed, liquidated
                ' in the period and to date, updated budget minus liquidated, paid, and in
                ' December the unprocessed payables in column 13. For example, updated 800,
                ' committed 500 and liquidated 450 give 300 in column 8 and 350 in column 11.
                Call subXLSImprimeCelula(glfVlOrcadoIntraIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlOrcadoAnoIntra / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlEmpenhadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlEmpenhadoIntraAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)

                glfVlCalculo = (glfVlOrcadoAnoIntra - glfVlEmpenhadoIntraAno)
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlLiquidadoIntraBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlLiquidadoIntraAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)

                glfVlCalculo = glfVlOrcadoAnoIntra - glfVlLiquidadoIntraAno
                Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlDespesasPagasIntra / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                If Val(glfDtMesFinal) = 12 Then Call subXLSImprimeCelula(glfVlNaoProcessadoIntra / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, enuXLS.xlsBold, , , , , glfMascaraXLS)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                ' Borders reach column 13 in December, matching the extra column, and column 12
                ' otherwise.
                Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), _
                                     enuXLS.xlsBordaNenhum, 0, , enuXLS.xlsBordaVertical)

                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

                ' Subtotal (X) and everything after it print only while glfCancelado is False.
                If Not glfCancelado Then

                    glfColuna = 1

                    ' Intra expenses are added to the expense totals after row (IX) was printed
                    ' from the intra fields. The glfTotal* expense fields hold VIII + IX from here
                    ' on, and the values later passed to subImpremeValoresDeficit include them.
                    glfTotalOrcadoIni = glfTotalOrcadoIni + glfVlOrcadoIntraIni
                    glfTotalCredAdic = glfTotalCredAdic + glfVlCredAdicIntra
                    glfTotalOrcadoAno = glfTotalOrcadoAno + glfVlOrcadoAnoIntra
                    glfTotalEmpenhadoBim = glfTotalEmpenhadoBim + glfVlEmpenhadoIntraBim
                    glfTotalEmpenhadoAno = glfTotalEmpenhadoAno + glfVlEmpenhadoIntraAno
                    glfTotalLiquidadoBim = glfTotalLiquidadoBim + glfVlLiquidadoIntraBim
                    glfTotalLiquidadoAno = glfTotalLiquidadoAno + glfVlLiquidadoIntraAno
                    glfTotalNaoProcessado = glfTotalNaoProcessado + glfVlNaoProcessadoIntra
                    glfTotalDespesasPagas = glfTotalDespesasPagas + glfVlDespesasPagasIntra

                    Call subXLSImprimeCelula("SUBTOTAL DAS DESPESAS(X)=(VIII+IX)", glfLinhaXLS, glfColuna, "E", 5, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular))

                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                    Call subXLSImprimeCelula(glfTotalOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula(glfTotalOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula(glfTotalEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    ' To-date committed, liquidated and paid come from the Obter... functions. The
                    ' balances in columns 8 and 11 are derived from the glfTotal* fields.
                    Call subXLSImprimeCelula(ObterValorTotalDespesasEmpenhadasAteBimestre / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = glfTotalOrcadoAno - glfTotalEmpenhadoAno

                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    Call subXLSImprimeCelula(glfTotalLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)
                    Call subXLSImprimeCelula(ObterValorTotalDespesasLiquidadasAteBimestre / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno

                    Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    Call subXLSImprimeCelula(ObterValorTotalDespesasPagasAteBimestre / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    If Val(glfDtMesFinal) = 12 Then
                        ' In December, the unprocessed-payables total is stored under
                        ' X_Inscritos_RP_NP and printed from that slot, so the stored and printed
                        ' values match.
                        glfValores.FieldByName("X_Inscritos_RP_NP").AsCurrency = glfTotalNaoProcessado
                        Call subXLSImprimeCelula(glfValores.FieldByName("X_Inscritos_RP_NP").AsCurrency / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, If(glfColuna = 1, enuXLS.xlsBold, enuXLS.xlsRegular), , , , , glfMascaraXLS)

                    End If
                    Call subXLSPulaLinha(1, glfLinhaXLS)
                    Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 13, 12), enuXLS.xlsBordaSuperior, , , enuXLS.xlsBordaVertical)

                    ' Debt amortization rows follow subtotal (X) directly.
                    Call ImprimeAmortizacaoDividaXLS2015()

                    ' If a called method set glfTemIntra, the intra-budget detail gets its own
                    ' page, with the header printed in mode 3.
                    If glfTemIntra Then
                        Call subXLSNovaPagina(glfLinhaXLS)

                        glfReceitaDespesaXLS = 3
                        Call ImprimeCabecalhoXLS2015()
                        Call ImprimeIntraOrcamentarias2015()
                    End If


                    If glfGeracaoRelatorio Then

                        'imprime os childs das justificativas
                        Call subXLSPulaLinha(1, glfLinhaXLS)

                        ' In generation mode, the closing text configured in ParametrosRelatorio
                        ' for this report code is printed justified across columns 1 to 10. It
                        ' prints only when the text is non-null and not blank after trimming. If
                        ' the query fails, the method returns before Fim_XLS.
                        glbSQL = "SELECT * FROM ParametrosRelatorio "
                        glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, _
                           glbDataBaseCPODBC, TipoRecordset.AbertoSomenteLeitura, glbPlataforma) Then Exit Sub

                        If Not glbSnapShot.EOF Then
                            If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                                Call subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", glfFonteXLS, , , , , "S", , , True)
                                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, , True)
                                Call subXLSPulaLinha(1, glfLinhaXLS)
                            End If
                        End If
                        Call glbSnapShot.Close()

                    End If

                    ' The deficit summary receives glfValorTotalRealizado, the realized total
                    ' saved before any deficit was added, together with expense totals that now
                    ' include intra amounts.
                    Call subImpremeValoresDeficit(glfTotalPrevisaoIni, glfTotalPrevisaoAno, glfValorTotalRealizado, _
                                                  glfTotalOrcadoIni, glfTotalOrcadoAno, glfTotalEmpenhadoAno, _
                                                  glfTotalLiquidadoAno, glfTotalDespesasPagas)

                    Me.glfQuadroXLS = 2

                    ' Outside generation mode, both summary recordsets are moved to their last
                    ' record whenever the receipts one is set.
                    If Not Me.glfGeracaoRelatorio Then
                        If Not Me.glfReceitasOrcamentarias Is Nothing Then
                            Me.glfReceitasOrcamentarias.MoveLast()
                            Me.glfDespesasOrcamentarias.MoveLast()
                        End If
                    End If

                End If

            End If

' Fim_XLS is reached both by normal flow and by the cancellation jumps. It lies inside the outer
' If, so it runs only when the report actually started.
Fim_XLS:

            ' snpReceitaInd is closed only when glfInstituicao is 1.
            If Me.glfInstituicao = 1 Then
                Me.snpReceitaInd.Close()
            End If

            If Me.glfGeracaoRelatorio = True Then

                Dim intMesRelat As Integer

                ' intMesRelat is the last used column: 13 when the final month text is exactly
                ' "12", and 12 otherwise.
                intMesRelat = If(Me.glfDtMesFinal = "12", 13, 12)
                dtInicio = VB6Methods.CDate6("01" & "/" & Me.glfDtMesInicial & "/" & glbExercicio)
                dtFinal = fugRetornaUltimoDiaMes("01" & "/" & Me.glfDtMesFinal & "/" & glbExercicio)

                ' The period dates are rebuilt exactly as at the top. If
                ' fugImprimeInformacaoAdicionalRelatorio returns False, ImprimeComentarioFinal
                ' writes the closing comment instead.
                If Not fugImprimeInformacaoAdicionalRelatorio(Me.glfCdUG, Me.glfCdRelatorio, enuTipoSaidaRelatorio.enuExcel, _
                                                              dtInicio, dtFinal, Me.glfLinhaXLS, intMesRelat) Then

                    Me.ImprimeComentarioFinal()

                End If

                ' Column 3 is widened for labels, while columns 1 and 2 shrink to width 1 and
                ' serve only as indent steps for level-1 and level-2 labels. Value columns get 9
                ' or 10, and column 13 is sized only in December.
                Call subXLSAjustaColuna(3, 26)
                Call subXLSAjustaColuna(4, 10)
                Call subXLSAjustaColuna(5, 10)
                Call subXLSAjustaColuna(6, 9)
                Call subXLSAjustaColuna(7, 9)
                Call subXLSAjustaColuna(8, 9)
                Call subXLSAjustaColuna(9, 9)
                Call subXLSAjustaColuna(10, 9)
                Call subXLSAjustaColuna(11, 9)
                Call subXLSAjustaColuna(12, 9)

                If Val(glfDtMesFinal) = 12 Then Call subXLSAjustaColuna(13, 9)

                Call subXLSAjustaColuna(1, 1)
                Call subXLSAjustaColuna(2, 1)

                ' Margins, header margins and orientation come from global settings. The sheet is
                ' then finalized with the global page-break option.
                Call subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                                        glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

                Call subXLSFinalizaRelatorio(glbQuebraPagina, "", "")
            End If

            ' The container is released at the end of every run that started the report; the next
            ' run creates it anew at the top.
            glfValores = Nothing

        End If

    End Sub

End Class
