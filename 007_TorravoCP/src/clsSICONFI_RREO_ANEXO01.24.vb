' Builds the budget-balance spreadsheet report, with revenues first and then expenses, through the
' supXLS helpers. Each cell is written at the row held in glfLinhaXLS. Revenue detail rows come
' from merging snpReceita and snpReceitaInd by a level key. Refinancing rows come from repeated
' filtered passes over snpReceitaRefinan, less corrections read from snpReceita211Correcao, and
' the surplus balances come from direct queries on RelLRFSuperavit. The shared glfTotal* fields
' grow as each block is printed, so every subtotal and total row depends on the exact order of the
' blocks. Layout changes at year thresholds (2006, 2007, 2008, 2010) and when the final month is
' 12.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO01
    ''' <summary>
    ''' Takes no arguments and returns nothing. Every input comes from shared fields and recordsets,
    ''' and every output goes to the open spreadsheet. Any failed setup or query jumps to
    ''' ImprimeRelatorioXLS_Exit, which skips finalization. A user cancel jumps to
    ''' ImpressaoCancelada, which still closes snpReceitaInd when required, sets column widths and
    ''' finalizes the sheet.
    ''' </summary>
    Private Sub ImprimeRelatorioXLS()
        ' Monta cabecalho
        Dim strCabEsqXLS As String = ""
        ' Starts false on every run. The intra-budget appendix near the end is printed only if one
        ' of the calls made in between sets it to true.
        glfTemIntra = False
        ' Default font size for amount, percentage and period cells. Description cells are passed
        ' a literal 6 instead, so this value does not affect them.
        glfFonteXLS = 7
        'Exercicio 2007 o tamanho e fonte 6 para coisigir o numero de colunas
        If Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
            glfFonteXLS = 6
        End If
        ' Tag string read by the report engine for page setup and header layout. It is built up
        ' over the next lines, passed through fugPublicaTB and the signatory routine, and finally
        ' handed to supXLSInicializaRelatorio.
        strCabEsqXLS = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"
        ' Adds the right-hand header with page-number placeholders. Chr(13) puts the date and time
        ' placeholders on a second header line.
        strCabEsqXLS = strCabEsqXLS & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        ' The string is replaced by what fugPublicaTB returns, built from the exercise and
        ' glfCdUG. Whatever that call adds becomes part of the header used below.
        strCabEsqXLS = fugPublicaTB(strCabEsqXLS, glbExercicio, 4, 5, 1, "", "", glfCdUG)
        ' If the signatory step fails, the method leaves before the spreadsheet is initialized, so
        ' nothing is written and nothing is finalized.
        If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.enuExcel, strCabEsqXLS) Then GoTo ImprimeRelatorioXLS_Exit
        ' Initialization must succeed before any supXLS cell call. On failure the same early exit
        ' is taken.
        If Not supXLSInicializaRelatorio(glfCdRelatorio, strCabEsqXLS, True) Then GoTo ImprimeRelatorioXLS_Exit
        ' Registers a new event-handler object with the spreadsheet layer once initialization has
        ' succeeded and before the first cell is written.
        supXLSTratadorEventos(New clsXLSTrataEventos())

        ' Row counter shared by every supXLS call in this method. supXLSPulaLinha moves it down by
        ' its count, which is why borders are later drawn at glfLinhaXLS - 1 for the row just
        ' written.
        glfLinhaXLS = 2
        ' Each title line is written centred in column 1 and then merged across columns 1 to 10,
        ' so it spans the full width of the revenue table.
        supXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glfUFPrefeitura, glfLinhaXLS, 1, "C", 0, 0, "")
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
        supXLSPulaLinha(1, glfLinhaXLS)

        supXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C", 0, 0, "")
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
        supXLSPulaLinha(1, glfLinhaXLS)

        ' Same pattern as the other title lines. Only this one passes 1 as the sixth argument, the
        ' value later used for level-1 and total rows.
        supXLSImprimeCelula("Balanço Orçamentário", glfLinhaXLS, 1, "C", 0, 1, "")
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
        supXLSPulaLinha(1, glfLinhaXLS)

        supXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", 0, 0, "")
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
        supXLSPulaLinha(1, glfLinhaXLS)

        ' A single-month period prints that month and the year. Otherwise the line shows month 1
        ' through the final month, plus a two-month window ending at the final month. Example:
        ' glfDtMesFinal = 6 asks funMesExtenso for months 1 and 6 for the range and 5 and 6 for
        ' the window. Only this branch passes glfFonteXLS as the font.
        If glfDtMesInicial = glfDtMesFinal Then
            supXLSImprimeCelula(Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & CStr(Year(glbDtMovimento)), glfLinhaXLS, 1, "C", 0, 0, "")
        Else
            supXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & CStr(Year(glbDtMovimento)) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), glfLinhaXLS, 1, "C", glfFonteXLS, 0, "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
        ' Skips two rows, leaving one blank row. With title rows 2 to 6, the legal reference lands
        ' on row 8 and the first table row on row 9.
        supXLSPulaLinha(2, glfLinhaXLS)

        ' Before 2008 the reference uses the older wording; from 2008 it begins with the annex
        ' name. Either way it is merged over columns 1 to 8, which leaves column 10 for the
        ' currency unit.
        If Year(glbDtMovimento) < 2008 Then
            supXLSImprimeCelula("LRF, Art.52, inciso I, alíneas ""a"" e ""b"" do inciso II e §1º - Anexo I", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "")
        Else
            supXLSImprimeCelula("RREO - ANEXO I(LRF, Art.52, inciso I, alíneas ""a"" e ""b"" do inciso II e §1º)", glfLinhaXLS, 1, "E", glfFonteXLS, 0, "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8, 0, False)
        ' When glfChkMilharesValue = 1 the thousands label is printed. The amounts themselves are
        ' divided by glfValor, which this method reads but never sets, so the label and the
        ' divisor have to match wherever they are chosen.
        If glfChkMilharesValue = 1 Then
            supXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 10, "D", glfFonteXLS, 0, "")
        Else
            ' Without the thousands option the label depends only on the year. The inner test is
            ' the exact complement of the outer one, so exactly one label is written.
            If Year(glbDtMovimento) < 2006 Then
                supXLSImprimeCelula("R$", glfLinhaXLS, 10, "D", glfFonteXLS, 0, "")
            Else
                If Year(glbDtMovimento) >= 2006 Then
                    supXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 10, "D", glfFonteXLS, 0, "")
                End If
            End If
        End If
        supXLSPulaLinha(1, glfLinhaXLS)
        ' Both calls run before any data row is printed. The revenue and expense totals, the
        ' recordsets walked below and glfReceitaInd are all read from here on but never
        ' initialized in this method.
        TotalizaReceitaDespesa()
        GeraSQLIndireta()
        ' Cleared here so that the closing block guarded by Not glfCancelado runs, unless one of
        ' the later calls sets it.
        glfCancelado = False

        ' Set just before each header call: 1 here for revenue, 2 before the expense header and 3
        ' before the intra-budget appendix. Each header reprint on a page break happens under
        ' whatever value is current at that moment.
        glfReceitaDespesaXLS = 1
        ImprimeCabecalhoXLS2014()
        ' Reports before 2007 have no row (I). They jump directly to the detail loop, and the
        ' labels further down switch to the older numbering.
        If Year(glbDtMovimento) < 2007 Then GoTo TestaFimReceita
        '=====================================================================================================
        'Receita orçamentária exceto intra 
        '=====================================================================================================

        supXLSImprimeCelula("RECEITAS (EXCETO INTRA-ORÇAMENTÁRIAS)(I)", glfLinhaXLS, 1, "E", glfFonteXLS, 1, "")
        ' Row (I) is printed before the detail rows it summarizes. It comes from totals that
        ' already exist at this point, not from the loop below.
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        ' Every currency cell is divided by glfValor only when printed. The stored totals stay
        ' unscaled, so percentages computed from them are the same with or without the thousands
        ' option.
        supXLSImprimeCelula(glfTotalPrevisaoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
        supXLSImprimeCelula(glfTotalPrevisaoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
        supXLSImprimeCelula(glfTotalArrecadadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
        glfPercen = 0
        ' Share of the updated forecast collected in the period. It stays 0 when the forecast is
        ' 0. Example: 250 collected over a forecast of 1000 gives 25. Percentage cells pass 3 as
        ' their last argument where currency cells pass glfMascaraXLS.
        If glfTotalPrevisaoAno <> 0 Then glfPercen = glfTotalArrecadadoBim / glfTotalPrevisaoAno * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, 1, "", , , , 3)
        supXLSImprimeCelula(glfTotalArrecadadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = glfTotalArrecadadoAno / glfTotalPrevisaoAno * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, 1, "", , , , 3)
        'Calcular Valor da Coluna 10
        glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
        ' Column 10 is the amount still to collect: updated forecast minus year collection. It is
        ' negative when collection exceeds the forecast, for example 1000 - 1200 = -200.
        supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)

        supXLSPulaLinha(1, glfLinhaXLS)
        ' Borders columns 3 to 10 of the row just written. The counter has already moved past that
        ' row, hence glfLinhaXLS - 1.
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138, 0)
        ' Page index of the current row and of the row three lines ahead. Each later check
        ' compares the two to decide whether a page break must come before the next write.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

' Entry point of the detail loop for every year. Pre-2007 reports arrive here by the jump above,
' without row (I) and without the page positions set on the lines just before.
TestaFimReceita:
        ' Walks snpReceita to its end, writing one row per pass. A cancel is checked on every pass
        ' and jumps to ImpressaoCancelada. While glfReceitaInd is true, rows of snpReceitaInd are
        ' merged in by level key. Every branch advances at least one recordset, so the loop always
        ' ends.
        Do While Not snpReceita.EOF
            ' Verifica se o usuario cancelou a impressao
            '===========================================

            If glbRelatorioCancelado Then GoTo ImpressaoCancelada
            '===========================================

            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
            ' The difference is used as a Boolean: any nonzero value means the next three rows
            ' would cross a page boundary. With glbnrLinhasPorPagina = 50, row 48 gives Int(0.96)
            ' = 0 and Int(1.02) = 1, so a new page and a repeated column header follow. Row 46
            ' gives 0 and 0, and writing continues on the same page.
            If glfLinhaProxXLS - glfLinhaAtualXLS Then
                supXLSNovaPagina(glfLinhaXLS)
                ImprimeCabecalhoXLS2014()
            End If
            ' The per-row amounts are reset before the branch that fills them is chosen.
            glfVlPrevisaoIni = 0
            glfVlPrevisaoAno = 0
            glfVlArrecadadoBim = 0
            glfVlArrecadadoAno = 0
            ' Level key built by concatenating Nivel1, Nivel2 and Nivel3 as text. The equality and
            ' ordering tests below are therefore string comparisons. For the merge to pair
            ' matching lines, both recordsets must be ordered consistently with that comparison.
            glfNivel = snpReceita.Fields("Nivel1").Value & snpReceita.Fields("Nivel2").Value & snpReceita.Fields("Nivel3").Value
            ' True while snpReceitaInd still has rows. It is set false as soon as that recordset
            ' reaches EOF, and from then on only the Else branch runs.
            If glfReceitaInd Then
                ' Equal keys mean the line exists in both sources. The four amounts are added
                ' together and both recordsets advance.
                If glfNivel = snpReceitaInd.Fields("Nivel1").Value & snpReceitaInd.Fields("Nivel2").Value & snpReceitaInd.Fields("Nivel3").Value Then
                    ' Eh igual
                    '===========================================
                    If snpReceita.Fields("Nivel2").Value = 0 And snpReceita.Fields("Nivel3").Value = 0 Then
                        ' Indentation rule for every detail row. Nivel2 and Nivel3 both 0 gives
                        ' column 1, emphasized. Only Nivel3 = 0 gives column 2. Anything else
                        ' gives column 3. Example: levels 1, 1, 0 give column 2.
                        glfColuna = 1
                    ElseIf snpReceita.Fields("Nivel3").Value = 0 Then
                        glfColuna = 2
                    Else
                        glfColuna = 3
                    End If
                    ' Each IIf/IsNull pair turns a Null field into 0 before the sum. A line that
                    ' lacks a value in one source therefore still shows the other source's amount.
                    glfVlPrevisaoIni = (IIf(IsNull(snpReceita.Fields("vlPrevisaoInicial").Value), 0, snpReceita.Fields("vlPrevisaoInicial").Value) + IIf(IsNull(snpReceitaInd.Fields("vlPrevisaoInicial").Value), 0, snpReceitaInd.Fields("vlPrevisaoInicial").Value))
                    glfVlPrevisaoAno = (IIf(IsNull(snpReceita.Fields("vlPrevistaAno").Value), 0, snpReceita.Fields("vlPrevistaAno").Value) + IIf(IsNull(snpReceitaInd.Fields("vlPrevistaAno").Value), 0, snpReceitaInd.Fields("vlPrevistaAno").Value))
                    glfVlArrecadadoBim = (IIf(IsNull(snpReceita.Fields("vlArrecadadoBim").Value), 0, snpReceita.Fields("vlArrecadadoBim").Value) + IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoBim").Value), 0, snpReceitaInd.Fields("vlArrecadadoBim").Value))
                    glfVlArrecadadoAno = (IIf(IsNull(snpReceita.Fields("vlArrecadadoAno").Value), 0, snpReceita.Fields("vlArrecadadoAno").Value) + IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoAno").Value), 0, snpReceitaInd.Fields("vlArrecadadoAno").Value))
                    ' The description goes in the indentation column and is merged through column
                    ' 3, so the amounts always start in column 4.
                    supXLSImprimeCelula(snpReceita.Fields("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
                    supXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3, 0, False)
                    ' Every amount on a detail row is reduced by its matching R-suffixed field,
                    ' such as glfVlPrevisaoIniR. This method reads those fields but never assigns
                    ' them, so their values come from the earlier steps.
                    glfVlCalculo = glfVlPrevisaoIni - glfVlPrevisaoIniR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlPrevisaoAno - glfVlPrevisaoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlArrecadadoBim - glfVlArrecadadoBimR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    ' The percentage uses the same reduced values as the printed cells and stays 0
                    ' when the reduced updated forecast is 0. Example: forecast 1000 and R value
                    ' 200, period collection 400 and R value 0, give 400 / 800 * 100 = 50.
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = (((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100)
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = (((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100)
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    ' Balance still to collect, built from the reduced values: reduced forecast
                    ' minus reduced year collection.
                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)

                    ' Both recordsets move on together for a matched key. The EOF test right after
                    ' keeps glfReceitaInd in step, so the next pass does not read a finished
                    ' snpReceitaInd.
                    snpReceitaInd.MoveNext()
                    snpReceita.MoveNext()
                    If snpReceitaInd.EOF Then
                        glfReceitaInd = False
                    End If
                ElseIf glfNivel < (snpReceitaInd.Fields("Nivel1").Value & snpReceitaInd.Fields("Nivel2").Value & snpReceitaInd.Fields("Nivel3").Value) Then
                    ' Eh menor - Receita
                    '===================================================
                    If snpReceita.Fields("Nivel2").Value = 0 And snpReceita.Fields("Nivel3").Value = 0 Then
                        glfColuna = 1
                    ElseIf snpReceita.Fields("Nivel3").Value = 0 Then
                        glfColuna = 2
                    Else
                        glfColuna = 3
                    End If
                    ' The snpReceita key sorts first, so this line exists only there. It is
                    ' printed from snpReceita alone while snpReceitaInd stays on its current row.
                    glfVlPrevisaoIni = IIf(IsNull(snpReceita.Fields("vlPrevisaoInicial").Value), 0, snpReceita.Fields("vlPrevisaoInicial").Value)
                    glfVlPrevisaoAno = IIf(IsNull(snpReceita.Fields("vlPrevistaAno").Value), 0, snpReceita.Fields("vlPrevistaAno").Value)
                    glfVlArrecadadoBim = IIf(IsNull(snpReceita.Fields("vlArrecadadoBim").Value), 0, snpReceita.Fields("vlArrecadadoBim").Value)
                    glfVlArrecadadoAno = IIf(IsNull(snpReceita.Fields("vlArrecadadoAno").Value), 0, snpReceita.Fields("vlArrecadadoAno").Value)
                    supXLSImprimeCelula(snpReceita.Fields("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
                    glfVlCalculo = glfVlPrevisaoIni - glfVlPrevisaoIniR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlPrevisaoAno - glfVlPrevisaoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlArrecadadoBim - glfVlArrecadadoBimR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)

                    snpReceita.MoveNext()
                ElseIf glfNivel > (snpReceitaInd.Fields("Nivel1").Value & snpReceitaInd.Fields("Nivel2").Value & snpReceitaInd.Fields("Nivel3").Value) Then
                    ' Eh maior - Receita IND
                    '===================================================
                    If snpReceitaInd.Fields("Nivel2").Value = 0 And snpReceitaInd.Fields("Nivel3").Value = 0 Then
                        glfColuna = 1
                    ElseIf snpReceitaInd.Fields("Nivel3").Value = 0 Then
                        glfColuna = 2
                    Else
                        glfColuna = 3
                    End If
                    ' Single-source rows still map Null to 0 field by field, exactly as in the
                    ' matched case.
                    glfVlPrevisaoIni = IIf(IsNull(snpReceitaInd.Fields("vlPrevisaoInicial").Value), 0, snpReceitaInd.Fields("vlPrevisaoInicial").Value)
                    glfVlPrevisaoAno = IIf(IsNull(snpReceitaInd.Fields("vlPrevistaAno").Value), 0, snpReceitaInd.Fields("vlPrevistaAno").Value)
                    glfVlArrecadadoBim = IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoBim").Value), 0, snpReceitaInd.Fields("vlArrecadadoBim").Value)
                    glfVlArrecadadoAno = IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoAno").Value), 0, snpReceitaInd.Fields("vlArrecadadoAno").Value)
                    supXLSImprimeCelula(snpReceitaInd.Fields("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
                    supXLSAgrupaCelulas(glfLinhaXLS, glfColuna, glfLinhaXLS, 3, 0, False)
                    glfVlCalculo = glfVlPrevisaoIni - glfVlPrevisaoIniR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlPrevisaoAno - glfVlPrevisaoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfVlCalculo = glfVlArrecadadoBim - glfVlArrecadadoBimR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                    glfPercen = 0
                    If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                    supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                    glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                    supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)

                    snpReceitaInd.MoveNext()
                    If snpReceitaInd.EOF Then
                        glfReceitaInd = False
                    End If
                End If
            Else
                ' No second source, or it is already exhausted: the row is printed from snpReceita
                ' alone, with the same indentation rule and reductions.
                If snpReceita.Fields("Nivel2").Value = 0 And snpReceita.Fields("Nivel3").Value = 0 Then
                    glfColuna = 1
                ElseIf snpReceita.Fields("Nivel3").Value = 0 Then
                    glfColuna = 2
                Else
                    glfColuna = 3
                End If
                glfVlPrevisaoIni = IIf(IsNull(snpReceita.Fields("vlPrevisaoInicial").Value), 0, snpReceita.Fields("vlPrevisaoInicial").Value)
                glfVlPrevisaoAno = IIf(IsNull(snpReceita.Fields("vlPrevistaAno").Value), 0, snpReceita.Fields("vlPrevistaAno").Value)
                glfVlArrecadadoBim = IIf(IsNull(snpReceita.Fields("vlArrecadadoBim").Value), 0, snpReceita.Fields("vlArrecadadoBim").Value)
                glfVlArrecadadoAno = IIf(IsNull(snpReceita.Fields("vlArrecadadoAno").Value), 0, snpReceita.Fields("vlArrecadadoAno").Value)
                supXLSImprimeCelula(snpReceita.Fields("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
                ' The nested IIf always yields glfColuna itself (1, 2 or 3), so the merge starts
                ' at the indentation column.
                supXLSAgrupaCelulas(glfLinhaXLS, IIf(glfColuna = 1, 1, IIf(glfColuna = 2, 2, 3)), glfLinhaXLS, 3, 0, False)

                glfVlCalculo = glfVlPrevisaoIni - glfVlPrevisaoIniR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfVlCalculo = glfVlPrevisaoAno - glfVlPrevisaoAnoR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfVlCalculo = glfVlArrecadadoBim - glfVlArrecadadoBimR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfPercen = 0
                If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfPercen = 0
                If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)

                snpReceita.MoveNext()
            End If
            ' The counter advances once per pass, whichever branch ran, and the border is drawn on
            ' the row just left.
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138, 0)
        Loop
        ' Rows left in snpReceitaInd after snpReceita ends are printed here, with the same cancel
        ' check, page-break test, layout and R-field reductions. If both sources are ordered by
        ' the key, these rows sort after the last snpReceita row.
        If glfReceitaInd Then
            Do While Not snpReceitaInd.EOF
                ' Verifica se o usuario cancelou a impressao
                '===========================================
                If glbRelatorioCancelado Then GoTo ImpressaoCancelada
                '===========================================
                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                If glfLinhaProxXLS - glfLinhaAtualXLS Then
                    supXLSNovaPagina(glfLinhaXLS)
                    ImprimeCabecalhoXLS2014()
                End If
                glfVlPrevisaoIni = 0
                glfVlPrevisaoAno = 0
                glfVlArrecadadoBim = 0
                glfVlArrecadadoAno = 0
                ' Cleared with the amounts and reassigned before each use below.
                glfVlCalculo = 0
                If snpReceitaInd.Fields("Nivel2").Value = 0 And snpReceitaInd.Fields("Nivel3").Value = 0 Then
                    glfColuna = 1
                ElseIf snpReceitaInd.Fields("Nivel3").Value = 0 Then
                    glfColuna = 2
                Else
                    glfColuna = 3
                End If
                ' The values come only from snpReceitaInd, because snpReceita has nothing left to
                ' merge.
                glfVlPrevisaoIni = IIf(IsNull(snpReceitaInd.Fields("vlPrevisaoInicial").Value), 0, snpReceitaInd.Fields("vlPrevisaoInicial").Value)
                glfVlPrevisaoAno = IIf(IsNull(snpReceitaInd.Fields("vlPrevistaAno").Value), 0, snpReceitaInd.Fields("vlPrevistaAno").Value)
                glfVlArrecadadoBim = IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoBim").Value), 0, snpReceitaInd.Fields("vlArrecadadoBim").Value)
                glfVlArrecadadoAno = IIf(IsNull(snpReceitaInd.Fields("vlArrecadadoAno").Value), 0, snpReceitaInd.Fields("vlArrecadadoAno").Value)
                supXLSImprimeCelula(snpReceitaInd.Fields("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
                supXLSAgrupaCelulas(glfLinhaXLS, IIf(glfColuna = 1, 1, IIf(glfColuna = 2, 2, 3)), glfLinhaXLS, 3, 0, False)

                glfVlCalculo = glfVlPrevisaoIni - glfVlPrevisaoIniR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfVlCalculo = glfVlPrevisaoAno - glfVlPrevisaoAnoR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfVlCalculo = glfVlArrecadadoBim - glfVlArrecadadoBimR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfPercen = 0
                If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoBim - glfVlArrecadadoBimR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfPercen = 0
                If (glfVlPrevisaoAno - glfVlPrevisaoAnoR) <> 0 Then glfPercen = ((glfVlArrecadadoAno - glfVlArrecadadoAnoR) / (glfVlPrevisaoAno - glfVlPrevisaoAnoR)) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                glfVlCalculo = (glfVlPrevisaoAno - glfVlPrevisaoAnoR) - (glfVlArrecadadoAno - glfVlArrecadadoAnoR)
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                snpReceitaInd.MoveNext()
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138, 0)
            Loop
        End If

        ' Reprints the column header when the row counter is still 9, the first row after the
        ' title block.
        If glfLinhaXLS = 9 Then
            ImprimeCabecalhoXLS2014()
        End If

        ' glfColuna is reassigned to 1 before each total row, so every IIf(glfColuna = 1, 1, 0)
        ' argument there resolves to 1 and gives the emphasized style.
        glfColuna = 1
        ' Imprime Intraorcamentaria "(II)"
        '===================================
        If Year(glbDtMovimento) >= 2007 Then

            'Verifica se o usuario cancelou a impressao
            '===========================================
            If glbRelatorioCancelado Then GoTo ImpressaoCancelada
            '===========================================
            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
            If glfLinhaProxXLS - glfLinhaAtualXLS Then
                supXLSNovaPagina(glfLinhaXLS)
                ImprimeCabecalhoXLS2014()
            End If
            ' Row (II) exists only from 2007 on. It is a single row, so its cancel and page-break
            ' checks run once rather than in a loop.
            supXLSImprimeCelula("RECEITAS (INTRA-ORÇAMENTÁRIAS)(II)", glfLinhaXLS, 1, "E", 6, 1, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
            supXLSImprimeCelula((glfVlPrevisaoIntraIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlPrevisaoIntraAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula(glfVlArrecadadoIntraBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            glfPercen = 0
            ' The intra percentages use the intra forecast alone and stay 0 when that forecast is
            ' 0.
            If glfVlPrevisaoIntraAno <> 0 Then glfPercen = ((glfVlArrecadadoIntraBim / glfVlPrevisaoIntraAno) * 100)
            supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
            supXLSImprimeCelula(glfVlArrecadadoIntraAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            glfPercen = 0
            If glfVlPrevisaoIntraAno <> 0 Then glfPercen = ((glfVlArrecadadoIntraAno / glfVlPrevisaoIntraAno) * 100)
            supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
            supXLSImprimeCelula(((glfVlPrevisaoIntraAno - glfVlArrecadadoIntraAno) / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138, 0)
            'Acumula Totais
            glfTotalPrevisaoIni = glfTotalPrevisaoIni + glfVlPrevisaoIntraIni
            ' Adding the intra amounts into the glfTotal* fields after row (I) is printed makes
            ' the subtotal below equal (I) + (II). Example: (I) forecast 1000 plus intra 50 gives
            ' 1050. Before 2007 nothing is added, and the subtotal repeats the same totals under
            ' label (I).
            glfTotalPrevisaoAno = glfTotalPrevisaoAno + glfVlPrevisaoIntraAno
            glfTotalArrecadadoBim = glfTotalArrecadadoBim + glfVlArrecadadoIntraBim
            glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlArrecadadoIntraAno
        End If
        '===================================

        If glfLinhaXLS = 9 Then
            ImprimeCabecalhoXLS2014()
        End If

        ' Imprime total da receita "(III)"
        '===================================
        glfColuna = 1
        ' The label numbering follows the year. The amounts printed are the same fields in both
        ' cases.
        If Year(glbDtMovimento) >= 2007 Then
            supXLSImprimeCelula("SUBTOTAL DAS RECEITAS(III)=(I+II)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            supXLSImprimeCelula("SUBTOTAL DAS RECEITAS(I)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        ' Printed directly from the running totals, which at this point hold row (I) plus any
        ' intra amounts.
        supXLSImprimeCelula((glfTotalPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfTotalArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        ' Total rows are bordered from column 1 with different arguments, while detail rows start
        ' at column 3.
        supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, 12, -4138, 0, 1, 0, 0)
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        ' Imprime Refinanciamento ==============
        glbSQL = "SELECT SUM(vlSuperavit) + SUM(vlReabCredAdicionalRealizado) AS vlTotal, "
        ' Sums from RelLRFSuperavit for months up to the final month. The two results are stored
        ' in locals for the balances row printed much later, because glbSnapShot is closed and
        ' reused in between.
        glbSQL = glbSQL & " SUM(vlPrevisao + vlReabCredAdicionalPrevito) AS Previsao"
        glbSQL = glbSQL & " FROM RelLRFSuperavit "
        ' Val and CStr turn the final month into plain number text before it is placed in the
        ' WHERE clause.
        glbSQL = glbSQL & " WHERE dtMes <= " & CStr(Val(glfDtMesFinal))
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then GoTo ImprimeRelatorioXLS_Exit

        Dim vlSuperavitRef As Decimal
        Dim vlPrevistaRef As Decimal
        ' An aggregate query without GROUP BY returns one row, so the fields are read without an
        ' EOF test. A Null sum, when no rows match, becomes 0.
        vlSuperavitRef = IIf(IsNull(glbSnapShot.Fields("vlTotal").Value), 0, glbSnapShot.Fields("vlTotal").Value)
        vlPrevistaRef = IIf(IsNull(glbSnapShot.Fields("Previsao").Value), 0, glbSnapShot.Fields("Previsao").Value)
        glbSnapShot.Close()
        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        ' Row (IV), labelled (II) before 2007, sums every row of snpReceitaRefinan with no level
        ' filter. The sub-rows that follow split the same data by level.
        glfColuna = 1
        If Year(glbDtMovimento) >= 2007 Then
            supXLSImprimeCelula("OPERAÇÕES DE CRÉDITO-REFINANCIAMENTO(IV)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            supXLSImprimeCelula("OPERAÇÕES DE CRÉDITO-REFINANCIAMENTO(II)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        ' This pass starts from the recordset's current position with no MoveFirst before it.
        ' Every later pass over snpReceitaRefinan rewinds first.
        Do While Not snpReceitaRefinan.EOF
            glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
            glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
            glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
            glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            snpReceitaRefinan.MoveNext()
        Loop
        ' Corrections reduce only the initial forecast; the other three amounts are left
        ' untouched. Example: an initial forecast of 500 with corrections of 30 and 20 prints 450.
        Do While Not snpReceita211Correcao.EOF
            glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            snpReceita211Correcao.MoveNext()
        Loop
        ' Rewinds the corrections so the next filtered pass can read them again. The RecordCount
        ' test avoids calling MoveFirst on an empty recordset.
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = ((glfVlArrecadadoAno / glfVlPrevisaoAno) * 100)
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        ' Balance to collect for the block, computed from unscaled values and divided only when
        ' printed.
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        ' Refinancing is added to the running totals, so subtotal (V) = (III) + (IV) without
        ' recalculating either part. The sub-rows printed after this are not added again.
        glfTotalPrevisaoIni = glfTotalPrevisaoIni + glfVlPrevisaoIni
        glfTotalPrevisaoAno = glfTotalPrevisaoAno + glfVlPrevisaoAno
        glfTotalArrecadadoBim = glfTotalArrecadadoBim + glfVlArrecadadoBim
        glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlArrecadadoAno

        ' The four block amounts are reused as accumulators for each sub-row below, so they are
        ' zeroed before every pass.
        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        ' Rewinds the refinancing rows, which the pass above left at EOF.
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' Internal credit operations are levels 2, 1, 1 with Nivel4 equal to 5, 1 or 4. The
            ' next two sub-rows split that set into Nivel4 = 5 and Nivel4 = 1 or 4, so this row
            ' equals their sum.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 1 And (snpReceitaRefinan.Fields("Nivel4").Value = 5 Or snpReceitaRefinan.Fields("Nivel4").Value = 1 Or snpReceitaRefinan.Fields("Nivel4").Value = 4) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop
        Do While Not snpReceita211Correcao.EOF
            ' The same level filter is applied to the corrections, so each row subtracts only the
            ' corrections of its own lines.
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 1 And (snpReceita211Correcao.Fields("Nivel4").Value = 5 Or snpReceita211Correcao.Fields("Nivel4").Value = 1 Or snpReceita211Correcao.Fields("Nivel4").Value = 4) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If
        ' Imprime Refinanciamento - Interno
        '==================================
        glfColuna = 2
        ' Second-level row: written in column 2, merged through column 3, and not emphasized
        ' because glfColuna is 2.
        supXLSImprimeCelula("Operações de Crédito Internas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0

        ' Each sub-row repeats the full rewind, filter and correction cycle on the same two
        ' recordsets. The correction rewind at the end of every cycle is what lets the next cycle
        ' see all the correction rows.
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' Mobiliária sub-row: Nivel4 = 5 within levels 2, 1, 1.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 1 And snpReceitaRefinan.Fields("Nivel4").Value = 5 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop
        Do While Not snpReceita211Correcao.EOF
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 1 And snpReceita211Correcao.Fields("Nivel4").Value = 5 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If

        ' Imprime Refinanciamento - Interno - MOBILIARIA
        '=================================================
        glfColuna = 3
        ' The label text depends on the year, and the paired tests write exactly one label.
        ' Third-level rows are not merged, so the label stays in column 3.
        If Year(glbDtMovimento) < 2006 Then
            supXLSImprimeCelula("Para Refinanciamento da Dívida Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            If Year(glbDtMovimento) >= 2006 Then
                supXLSImprimeCelula("Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            End If
        End If
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        ' Same rewind as before each filtered pass.
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' Contractual sub-row: Nivel4 = 1 or 4 within levels 2, 1, 1. glfColuna is still 3
            ' from the previous sub-row, so the label goes in column 3 again.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 1 And (snpReceitaRefinan.Fields("Nivel4").Value = 1 Or snpReceitaRefinan.Fields("Nivel4").Value = 4) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop
        Do While Not snpReceita211Correcao.EOF
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 1 And (snpReceita211Correcao.Fields("Nivel4").Value = 1 Or snpReceita211Correcao.Fields("Nivel4").Value = 4) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If

        'Imprime Refinanciamento - Interno - Contratual
        '==============================================
        If Year(glbDtMovimento) < 2006 Then
            supXLSImprimeCelula("Para Refinanciamento de Outras Dívidas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            If Year(glbDtMovimento) >= 2006 Then
                supXLSImprimeCelula("Contratual", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            End If
        End If
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = ((glfVlArrecadadoAno / glfVlPrevisaoAno) * 100)
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        ' Same rewind for the external block.
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' External credit operations are levels 2, 1, 2 with Nivel4 equal to 2 or 3. The
            ' sub-rows below split this set into Nivel4 = 2 and Nivel4 = 3.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 2 And (snpReceitaRefinan.Fields("Nivel4").Value = 2 Or snpReceitaRefinan.Fields("Nivel4").Value = 3) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop
        Do While Not snpReceita211Correcao.EOF
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 2 And (snpReceita211Correcao.Fields("Nivel4").Value = 2 Or snpReceita211Correcao.Fields("Nivel4").Value = 3) Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If
        ' Imprime Refinanciamento - Externo
        '==================================
        glfColuna = 2
        supXLSImprimeCelula("Operações de Crédito Externas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' External mobiliária: Nivel4 = 2 within levels 2, 1, 2.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 2 And snpReceitaRefinan.Fields("Nivel4").Value = 2 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop

        Do While Not snpReceita211Correcao.EOF
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 2 And snpReceita211Correcao.Fields("Nivel4").Value = 2 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If
        ' Imprime Refinanciamento - Externo - Mobiliaria
        '===============================================
        glfColuna = 3
        If Year(glbDtMovimento) < 2006 Then
            supXLSImprimeCelula("Para Refinanciamento da Dívida Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            If Year(glbDtMovimento) >= 2006 Then
                supXLSImprimeCelula("Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            End If
        End If
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoAno / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        glfVlPrevisaoIni = 0
        glfVlPrevisaoAno = 0
        glfVlArrecadadoBim = 0
        glfVlArrecadadoAno = 0
        If snpReceitaRefinan.RecordCount > 0 Then snpReceitaRefinan.MoveFirst()
        Do While Not snpReceitaRefinan.EOF
            ' External contractual: Nivel4 = 3 within levels 2, 1, 2.
            If snpReceitaRefinan.Fields("Nivel1").Value = 2 And snpReceitaRefinan.Fields("Nivel2").Value = 1 And snpReceitaRefinan.Fields("Nivel3").Value = 2 And snpReceitaRefinan.Fields("Nivel4").Value = 3 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value))
                glfVlPrevisaoAno = glfVlPrevisaoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value))
                glfVlArrecadadoBim = glfVlArrecadadoBim + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value))
                glfVlArrecadadoAno = glfVlArrecadadoAno + (IIf(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value))
            End If
            snpReceitaRefinan.MoveNext()
        Loop
        Do While Not snpReceita211Correcao.EOF
            If snpReceita211Correcao.Fields("Nivel1").Value = 2 And snpReceita211Correcao.Fields("Nivel2").Value = 1 And snpReceita211Correcao.Fields("Nivel3").Value = 2 And snpReceita211Correcao.Fields("Nivel4").Value = 3 Then
                glfVlPrevisaoIni = glfVlPrevisaoIni - (IIf(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value))
            End If
            snpReceita211Correcao.MoveNext()
        Loop
        If snpReceita211Correcao.RecordCount > 0 Then
            snpReceita211Correcao.MoveFirst()
        End If

        ' Imprime Refinanciamento - Externo - Contratual
        '================================================
        glfColuna = 3
        If Year(glbDtMovimento) < 2006 Then
            supXLSImprimeCelula("Para Refinanciamento de Outras Dívidas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            If Year(glbDtMovimento) >= 2006 Then
                supXLSImprimeCelula("Contratual", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            End If
        End If
        supXLSImprimeCelula((glfVlPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfVlArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = (glfVlArrecadadoBim / glfVlPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfVlArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfVlPrevisaoAno <> 0 Then glfPercen = ((glfVlArrecadadoAno / glfVlPrevisaoAno) * 100)
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfVlCalculo = glfVlPrevisaoAno - glfVlArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 10, 0, 0, 0, 1, -4138)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        ' The totals now hold (III) plus every refinancing line counted in row (IV), which is what
        ' the subtotal with refinancing shows.
        glfColuna = 1
        ' Imprime SubTotal das receitas com refinanciamento
        '==================================================
        If Year(glbDtMovimento) >= 2007 Then
            supXLSImprimeCelula("SUBTOTAL COM REFINANCIAMENTO(V)=(III+IV)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            supXLSImprimeCelula("SUBTOTAL COM REFINANCIAMENTO(III)=(I+II)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        ' Printed from the glfTotal* fields as they stand after the refinancing addition.
        supXLSImprimeCelula((glfTotalPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        glfVlCalculo = glfVlArrecadadoAno - glfVlArrecadadoAnoR
        supXLSImprimeCelula((glfTotalArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        ' Balance from the totals: updated forecast minus year collection.
        glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        ' This total row is bordered across columns 1 to 10 with the heavier set of arguments used
        ' for total rows.
        supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, 12, -4138, 0, 1, -4138, 0)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        If Year(glbDtMovimento) >= 2007 Then
            supXLSImprimeCelula("DÉFICIT(VI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            supXLSImprimeCelula("DÉFICIT(IV)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        glfVlCalculo = 0
        ' The deficit is executed expense minus collected revenue, where executed expense is year
        ' liquidations plus intra year liquidations plus the not-processed amount. The intra
        ' amount is added here on its own because it enters glfTotalLiquidadoAno only later, in
        ' the expense subtotal. Example: 900 + 50 + 100 = 1050 against 1000 collected gives 50.
        ' With 1050 or less collected, the cell shows a dash.
        If (glfTotalLiquidadoAno + glfVlLiquidadoIntraAno + glfTotalNaoProcessado) > glfTotalArrecadadoAno Then
            glfVlCalculo = (glfTotalLiquidadoAno + glfVlLiquidadoIntraAno + glfTotalNaoProcessado) - glfTotalArrecadadoAno
        End If
        If glfVlCalculo > 0 Then
            supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        Else
            supXLSImprimeCelula("-", glfLinhaXLS, 8, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        End If
        ' The deficit, or 0, is folded into the collected total. The TOTAL row below then shows
        ' (V) + (VI) in column 8, and its percentage and balance follow. Forecast totals are
        ' unchanged.
        glfTotalArrecadadoAno = glfTotalArrecadadoAno + glfVlCalculo
        ' The deficit row has a value only in the year-collection column; every other amount
        ' column gets a centred dash.
        supXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 5, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)

        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, 8, -4138, 0, 1, -4138, 0)

        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If

        ' The total row prints the same glfTotal* fields as the subtotal, except collection, which
        ' now includes the deficit.
        If Year(glbDtMovimento) >= 2007 Then
            supXLSImprimeCelula("TOTAL(VII)=(V+VI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        Else
            supXLSImprimeCelula("TOTAL(V)=(III+IV)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        End If
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula((glfTotalPrevisaoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalPrevisaoAno / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula((glfTotalArrecadadoBim / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = (glfTotalArrecadadoBim / glfTotalPrevisaoAno) * 100
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        supXLSImprimeCelula((glfTotalArrecadadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        glfPercen = 0
        If glfTotalPrevisaoAno <> 0 Then glfPercen = ((glfTotalArrecadadoAno / glfTotalPrevisaoAno) * 100)
        supXLSImprimeCelula(glfPercen, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
        glfVlCalculo = glfTotalPrevisaoAno - glfTotalArrecadadoAno
        supXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSPulaLinha(1, glfLinhaXLS)
        supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, 8, -4138, 0, 1, -4138, 0)
        'Quebra de Página e Inclui Cabeçalho
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            supXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS2014()
        End If
        ' SALDOS DE EXERCÍCIOS ANTERIORES
        '============================
        supXLSImprimeCelula("SALDOS DE EXERCÍCIOS ANTERIORES", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
        ' Previous-year balances: realized surplus plus realized reopened credits in column 8 and
        ' their forecast in column 5. Both come from the query made before the refinancing block.
        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
        supXLSImprimeCelula((vlSuperavitRef / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula((vlPrevistaRef / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
        supXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        supXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 0)
        ' The balances row gets no border here. It is bordered later, together with any rows
        ' printed under it, by one of the three supXLSPoeBordas calls below.
        supXLSPulaLinha(1, glfLinhaXLS)
        ' Declared as Object and set to Nothing. They receive values only when the 2010 query
        ' returns a row.
        Dim vlSuperavitNaoAplicadoExercicioAnterior As Object = Nothing
        Dim vlPrevisaoAnoSuperavitNaoAplicado As Object = Nothing
        Dim vlReabCredAdicionalRealizadoSuperavit As Object = Nothing
        Dim vlReabCredAdicRealizado As Decimal = 0

        ' From 2008 a caption row follows the balances. From 2010 two detail rows follow that
        ' caption, filled from a second query.
        If Year(glbDtMovimento) >= 2008 Then
            supXLSImprimeCelula("(UTILIZADOS PARA CRÉDITOS ADICIONAIS)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

            If Year(glbDtMovimento) >= 2010 Then
                glbSQL = "Select SUM(vlSuperavit) AS vlSuperavit"
                ' The IIF expressions run inside the database and limit both forecast sums to
                ' months up to the final month. The surplus and realized reopened-credit sums are
                ' limited by the WHERE clause.
                glbSQL = glbSQL & " , SUM(IIF(dtMes <= " & CStr(Val(glfDtMesFinal)) & " , vlPrevisao, 0)) AS vlPrevisao"
                glbSQL = glbSQL & " , SUM(vlReabCredAdicionalRealizado) AS vlReabCredAdicionalRealizado"
                glbSQL = glbSQL & " , SUM(IIF(dtMes <= " & CStr(Val(glfDtMesFinal)) & " ,vlReabCredAdicionalPrevito, 0)) AS vlReabCredAdicionalPrevito"
                glbSQL = glbSQL & " FROM RelLRFSuperavit "
                glbSQL = glbSQL & " WHERE dtMes <= " & CStr(Val(glfDtMesFinal))
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then GoTo ImprimeRelatorioXLS_Exit
                ' Unlike the earlier query, the fields are read only when a row came back.
                ' Otherwise the values keep their initial Nothing or 0.
                If Not glbSnapShot.EOF Then
                    vlSuperavitNaoAplicadoExercicioAnterior = IIf(IsNull(glbSnapShot.Fields("vlSuperavit").Value), 0, glbSnapShot.Fields("vlSuperavit").Value)
                    vlPrevisaoAnoSuperavitNaoAplicado = IIf(IsNull(glbSnapShot.Fields("vlPrevisao").Value), 0, glbSnapShot.Fields("vlPrevisao").Value)
                    vlReabCredAdicionalRealizadoSuperavit = IIf(IsNull(glbSnapShot.Fields("vlReabCredAdicionalRealizado").Value), 0, glbSnapShot.Fields("vlReabCredAdicionalRealizado").Value)
                    vlReabCredAdicRealizado = IIf(IsNull(glbSnapShot.Fields("vlReabCredAdicionalPrevito").Value), 0, glbSnapShot.Fields("vlReabCredAdicionalPrevito").Value)
                End If
                glbSnapShot.Close()
                supXLSPulaLinha(1, glfLinhaXLS)
                ' Detail rows go in column 2 and pass extra trailing arguments that the other
                ' cells in this method do not use.
                supXLSImprimeCelula("Superávit Financeiro", glfLinhaXLS, 2, "E", 6, 0, "", , , , 0, , False, 1)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                supXLSImprimeCelula((vlSuperavitNaoAplicadoExercicioAnterior / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", , , , glfMascaraXLS)
                supXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula((vlPrevisaoAnoSuperavitNaoAplicado / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", , , , glfMascaraXLS)
                supXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("Reabertura de Créditos Adicionais", glfLinhaXLS, 2, "E", 6, 0, "", , , , 0, , False, 1)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                supXLSImprimeCelula((vlReabCredAdicionalRealizadoSuperavit / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", , , , glfMascaraXLS)
                supXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula((vlReabCredAdicRealizado / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", , , , glfMascaraXLS)
                supXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", , , , 0)
                supXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", , , , 0)
                ' Borders four rows at once, glfLinhaXLS - 3 through glfLinhaXLS: balances,
                ' caption, surplus and reopened credits. The counter still points at the
                ' reopened-credits row because it has not advanced yet.
                supXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS, 10, 8, -4138, 0, 1, -4138, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
            Else
                ' For 2008 and 2009 the border covers the balances row and the caption row.
                supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 10, 8, -4138, 0, 1, -4138, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
            End If
        Else
            ' Before 2008 only the balances row exists. The counter has already moved past it,
            ' hence glfLinhaXLS - 1 for both ends.
            supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, 10, 8, -4138, 0, 1, -4138, 0)
        End If

        'Cabeçalho Despesa
        supXLSPulaLinha(1, glfLinhaXLS)
        ' The expense part always starts on a new page, and the header mode is switched to 2
        ' before its header is printed.
        supXLSNovaPagina(glfLinhaXLS)
        glfReceitaDespesaXLS = 2
        ImprimeCabecalhoXLS2014()

        ' The same font rule as at the start, applied again before the expense rows.
        If Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
            glfFonteXLS = 6
        End If

        ' Expense detail rows come from this call. The intra row and the subtotal below read the
        ' glfTotal* expense fields after it has run.
        ImprimeDespesaXLS()

        ' Runs between the expense detail rows and row (IX). Its place in this order decides where
        ' anything it prints appears.
        TrataReservaRPPS()

        ' Intra-budget expense row (IX), printed only from 2007 on. Columns 4 to 10 hold initial
        ' budget, added credits, updated budget, and commitments and liquidations for the period
        ' and the year.
        If Year(glbDtMovimento) >= 2007 Then

            supXLSImprimeCelula("DESPESAS (INTRA-ORÇAMENTÁRIAS)(IX)", glfLinhaXLS, 1, "E", 6, 1, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
            supXLSImprimeCelula((glfVlOrcadoIntraIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlCredAdicIntra / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlOrcadoAnoIntra / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlEmpenhadoIntraBim / glfValor), glfLinhaXLS, 7, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlEmpenhadoIntraAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlLiquidadoIntraBim / glfValor), glfLinhaXLS, 9, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfVlLiquidadoIntraAno / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
            ' December adds a not-processed column 11, which shifts percentage and balance to
            ' columns 12 and 13. The percentage is (liquidated + not processed) / updated budget ×
            ' 100, or 0 when the budget is 0. Example: budget 1000, liquidated 600 and not
            ' processed 100 give 70 and a balance of 300.
            If glfDtMesFinal = 12 Then
                supXLSImprimeCelula((glfVlNaoProcessadoIntra / glfValor), glfLinhaXLS, 11, "D", glfFonteXLS, 1, "", , , , glfMascaraXLS)
                glfPercen = 0
                If glfVlOrcadoAnoIntra <> 0 Then glfPercen = ((glfVlLiquidadoIntraAno + glfVlNaoProcessadoIntra) / glfVlOrcadoAnoIntra) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                'Calcular Valor da Coluna 13
                glfVlCalculo = (glfVlOrcadoAnoIntra - (glfVlLiquidadoIntraAno + glfVlNaoProcessadoIntra))
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            Else
                ' In other months the percentage is liquidated over updated budget, in column 11,
                ' and the balance is budget minus liquidated, in column 12. Example: 1000 and 600
                ' give 60 and 400.
                glfPercen = 0
                If glfVlOrcadoAnoIntra <> 0 Then glfPercen = ((glfVlLiquidadoIntraAno / glfVlOrcadoAnoIntra) * 100)
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                'Calcular Valor da Coluna 12
                glfVlCalculo = (glfVlOrcadoAnoIntra - glfVlLiquidadoIntraAno)
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            End If

            supXLSPulaLinha(1, glfLinhaXLS)
            ' The border ends at column 13 or 12, following the same December test.
            supXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(glfDtMesFinal = 12, 13, 12), 0, 0, 0, 1, -4138, 0)

            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        End If

        ' Nao foi cancelado
        '===================================================
        If Not glfCancelado Then
            ' Imprime subtotal da Despesa
            '===========================
            glfColuna = 1
            ' The closing block below (subtotal, amortization, appendix, footer, notes and final
            ' text) runs only while glfCancelado is false. From 2007 the intra expense amounts are
            ' added into the expense totals first, so subtotal (X) = (VIII) + (IX). Before 2007
            ' the totals print unchanged under label (VI).
            If Year(glbDtMovimento) >= 2007 Then
                glfTotalOrcadoIni = glfTotalOrcadoIni + glfVlOrcadoIntraIni
                glfTotalCredAdic = glfTotalCredAdic + glfVlCredAdicIntra
                glfTotalOrcadoAno = glfTotalOrcadoAno + glfVlOrcadoAnoIntra
                glfTotalEmpenhadoBim = glfTotalEmpenhadoBim + glfVlEmpenhadoIntraBim
                glfTotalEmpenhadoAno = glfTotalEmpenhadoAno + glfVlEmpenhadoIntraAno
                glfTotalLiquidadoBim = glfTotalLiquidadoBim + glfVlLiquidadoIntraBim
                glfTotalLiquidadoAno = glfTotalLiquidadoAno + glfVlLiquidadoIntraAno
                glfTotalNaoProcessado = glfTotalNaoProcessado + glfVlNaoProcessadoIntra
                supXLSImprimeCelula("SUBTOTAL DAS DESPESAS(X)=(VIII+IX)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            Else
                supXLSImprimeCelula("SUBTOTAL DAS DESPESAS(VI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0), "")
            End If
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
            supXLSImprimeCelula((glfTotalOrcadoIni / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalCredAdic / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalOrcadoAno / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalEmpenhadoBim / glfValor), glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalEmpenhadoAno / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalLiquidadoBim / glfValor), glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            supXLSImprimeCelula((glfTotalLiquidadoAno / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            ' This test also requires the year, so the subtotal row has the same column count as
            ' the December header layout.
            If Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
                supXLSImprimeCelula((glfTotalNaoProcessado / glfValor), glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                'Calcular Valor da Coluna 13
                glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            Else
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then glfPercen = ((glfTotalLiquidadoAno / glfTotalOrcadoAno) * 100)
                supXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , 3)
                glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
                supXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), "", , , , glfMascaraXLS)
            End If
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12, 13, 12), 12, -4138, 0, 1, -4138, 0)
            ' Amortization rows follow the subtotal directly, on the row the counter now points
            ' at.
            ImprimeAmortizacaoDividaXLS()
            'Quebra de Página e Inclui Cabeçalho
            'Imprime Intraorçamentárias se tiver
            '====================================
            If Year(glbDtMovimento) >= 2007 And glfTemIntra Then

                ' The appendix gets its own page and header mode 3. It is printed only when
                ' glfTemIntra was set true after this method cleared it at the start.
                supXLSNovaPagina(glfLinhaXLS)
                glfReceitaDespesaXLS = 3
                ImprimeCabecalhoXLS2014()
                ImprimeIntraOrcamentarias()

            End If

            ' The footer text is merged across columns 1 to 11 both before and after it is
            ' written. Only the second merge passes True as its last argument.
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
            supXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "J", 10, 0, "", , , , 0, , True)
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, True)
            supXLSPulaLinha(1, glfLinhaXLS)
            ' Imprime fechamento
            '===================
            If Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
                ' December reports from 2007 add an explanatory note, split over several merged
                ' rows. The lettered items are indented to column 2.
                supXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas inscritas em restos a", glfLinhaXLS, 1, "E", 6, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("pagar não processadados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas estão segregadas em:", glfLinhaXLS, 1, "E", 6, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço, nos termos do art. 63 da Lei 4.320/64;", glfLinhaXLS, 2, "E", 6, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 11, 0, False)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do exercício, por força do art.35,", glfLinhaXLS, 2, "E", 6, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 11, 0, False)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("inciso II da Lei 4.320/64.", glfLinhaXLS, 2, "E", 6, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 11, 0, False)
                supXLSPulaLinha(1, glfLinhaXLS)
            End If

            ' Seleciona parametro geral
            '=============================
            glbSQL = "SELECT * FROM ParametrosRelatorio "
            ' Optional closing text configured per report, looked up by glfCdRelatorio in the
            ' parameters table.
            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then GoTo ImprimeRelatorioXLS_Exit
            If Not glbSnapShot.EOF Then
                ' The text is printed justified and merged across columns 1 to 10, but only when
                ' the field is not Null and not blank after Trim.
                If Not IsNull(glbSnapShot.Fields("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot.Fields("dsTextoFinal").Value)) > 0 Then
                    supXLSImprimeCelula((Trim(glbSnapShot.Fields("dsTextoFinal").Value)), glfLinhaXLS, 1, "J", glfFonteXLS, 0, "", , , "S", 0, , True)
                    supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, True)
                    supXLSPulaLinha(1, glfLinhaXLS)
                End If
            End If
            ' Closed whether or not a row came back.
            glbSnapShot.Close()

        End If

' Reached by normal flow and by any cancel jump from the revenue section, so the cleanup below
' cannot assume that the later blocks ran.
ImpressaoCancelada:

        ' snpReceitaInd is closed here only when glfInstituicao = 1; with any other value it is
        ' left open.
        If glfInstituicao = 1 Then
            snpReceitaInd.Close()
        End If
        ' Runs on both the normal and the cancelled path, before the column widths are set.
        ImprimeComentarioFinal()
        ' Fixed widths for the description and amount columns. Columns 7 and 13 get a narrower
        ' width only in the December layout.
        supXLSAjustaColuna(3, 26)
        supXLSAjustaColuna(4, 11)
        supXLSAjustaColuna(5, 11)
        supXLSAjustaColuna(6, 11)
        supXLSAjustaColuna(12, 11)
        If Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
            supXLSAjustaColuna(7, 9)
            supXLSAjustaColuna(13, 9)
        End If

        ' glfLinhaXLS is reused here as a column counter from 1 to 13 or 12, which overwrites the
        ' row position, so this loop must stay after the last cell is written. Columns 1 and 2 get
        ' width 1, and every column not on the exclusion list gets 0.
        For glfLinhaXLS = 1 To IIf(Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12, 13, 12)
            If glfLinhaXLS = 1 Or glfLinhaXLS = 2 Then
                supXLSAjustaColuna(glfLinhaXLS, 1)
            ElseIf Year(glbDtMovimento) >= 2007 And glfDtMesFinal = 12 Then
                ' The December exclusion list is 4 to 7 and 13; the other list is 3 to 6 and 12.
                ' In the December layout, column 3 therefore also receives 0 after the 26 set
                ' above.
                If glfLinhaXLS <> 4 And glfLinhaXLS <> 5 And glfLinhaXLS <> 6 And glfLinhaXLS <> 7 And glfLinhaXLS <> 13 Then
                    supXLSAjustaColuna(glfLinhaXLS, 0)
                End If
            Else
                If glfLinhaXLS <> 3 And glfLinhaXLS <> 4 And glfLinhaXLS <> 5 And glfLinhaXLS <> 6 And glfLinhaXLS <> 12 Then
                    supXLSAjustaColuna(glfLinhaXLS, 0)
                End If
            End If
        Next glfLinhaXLS
        ' Margins, header margins and orientation come from global settings and are applied once,
        ' after all content is in place.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
        ' Completes the spreadsheet output. The failure exit below is reached without this call.
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
' Reached only by a failed setup or query check. Nothing is closed or finalized on this path,
' including snpReceitaInd and glbSnapShot.
ImprimeRelatorioXLS_Exit:

    End Sub


End Class
