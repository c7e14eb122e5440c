' Builds the synthetic spreadsheet version of the consolidated net debt statement (RGF annex 2)
' for fiscal years 2017 onward. It runs in three phases. First it reads limit percentages and
' prepares the page header and title rows. Then it prints two bordered tables of value rows
' through subImprimeValoresLinha, whose layout and row codes shift with glbExercicio. Last come
' footnotes, an optional note read from the database and the page setup. Every print helper shares
' the running row counter locLinhaXLS, so the order of calls is the order of rows in the sheet,
' and borders are drawn on locLinhaXLS - 1 right after each row is printed.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VisualBasic6_Support
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RGF_ANEXO02

    Sub ImprimeXLS_2017_Sintetico()

        ' col01 is only the loop counter for column widths at the end; locCabec accumulates the
        ' header markup that later initializes the workbook.
        Dim col01 As Short, locCabec As String = ""
        Dim locDtInicial As Date, locDtFinal As Date
        Dim locPcIndiceExcessoDespesaPessoalTotal As Decimal

        ' This total feeds the Senate limit label and its 90% alert label, so it must start at
        ' zero before the rows are summed.
        locPcIndiceExcessoDespesaPessoalTotal = 0

        ' Font size used for the annex title, the currency unit, the unit label and all footnotes
        ' below.
        locFonteXLS = 8

        ' Adds up pcIndice over accounts 3 and 4. Institution type 1 takes the rows with idPoder
        ' below 3, and any other type takes only idPoder 3. For example, rows of 60.00 and 60.00
        ' give 120.00, printed as the limit and as 108.00 for the alert.
        glbSQL = "SELECT pcIndice FROM RelLRFGestaoFiscalIndice "
        glbSQL = glbSQL & "WHERE cdConta BETWEEN 3 AND 4 "
        If glbTipoInstituicao = 1 Then
            glbSQL = glbSQL & "AND idPoder < 3 "
        Else
            glbSQL = glbSQL & "AND idPoder = 3"
        End If

        ' If the query cannot be opened the routine leaves before any workbook is started, so
        ' nothing is produced.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then Exit Sub
        While Not glbSnapShot.EOF
            locPcIndiceExcessoDespesaPessoalTotal = locPcIndiceExcessoDespesaPessoalTotal + glbSnapShot("pcIndice").Value
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        ' Period bounds are built as "01/MM/yyyy" text from the selected months and the fiscal
        ' year. The end date is moved to the last day of the final month.
        locDtInicial = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        locDtFinal = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)

        locCabec = "<ME:01,00><MD:00,00><MS:01,00><MI:00,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:7>"
        ' Chr(13) splits the right-hand header into a page-count line and a date/time line.
        locCabec = locCabec & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        locCabec = locCabec & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"
        ' The header markup goes through fugPublicaTB together with the fiscal year and period
        ' dates before it is used.
        locCabec = fugPublicaTB(locCabec, glbExercicio, 4, 4, 2, locDtInicial, locDtFinal, (glfCdUG))
        ' Printing starts on row 2, and every later row position is derived from this counter.
        locLinhaXLS = 2

        ' Signers are published into locCabec before the workbook is initialized with it, so this
        ' order matters. A failure in either step ends the routine without output.
        If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.XLS, locCabec) Then Exit Sub
        If Not supXLSInicializaRelatorio(glfCdRelatorio, locCabec, True) Then Exit Sub

        supXLSTratadorEventos(New clsXLSTrataEventos)

        Call subXLSImprimeCelula(UCase(glbGenericas.NomeCliente & " - " & glbUFPrefeitura), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
        ' Title rows are merged across 7 columns for semester printing and 8 otherwise. The same
        ' width rule repeats for every merge and border below.
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("DEMONSTRATIVO DA DÍVIDA CONSOLIDADA LÍQUIDA", locLinhaXLS, 1, "E", 0, xlsEstiloNegrito, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Period caption: a single month prints that month and year. A four-month span (final
        ' minus initial equals 3) ending in April, August or December prints "month 1 a final
        ' month". Any other span prints the same form only when it ends in June or December.
        ' Otherwise the row stays empty but is still merged. The year comes from glbDtMovimento,
        ' not glbExercicio.
        If glfDtMesInicial = glfDtMesFinal Then
            Call subXLSImprimeCelula(UCase(Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(VariaveisGlobais.glbDtMovimento)), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
        ElseIf (Val(glfDtMesFinal) - Val(glfDtMesInicial)) = 3 Then
            If Val(glfDtMesFinal) = 4 Or Val(glfDtMesFinal) = 8 Or Val(glfDtMesFinal) = 12 Then
                Call subXLSImprimeCelula(UCase(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(VariaveisGlobais.glbDtMovimento)), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
            End If
        Else
            If Val(glfDtMesFinal) = 6 Or Val(glfDtMesFinal) = 12 Then
                Call subXLSImprimeCelula(UCase(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(VariaveisGlobais.glbDtMovimento)), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0, "")
            End If
        End If
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(2, locLinhaXLS)

        ' The annex title is merged only over columns 1–4, leaving the last column free for the
        ' currency unit printed on the same row.
        Call subXLSImprimeCelula("RGF - ANEXO 2 (LRF, art.55, inciso I, alínea ""b"")", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 0, False)

        If glfMilhares Then
            Call subXLSImprimeCelula("R$ Milhares", locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), "D", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Else
            Call subXLSImprimeCelula("R$ 1,00", locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), "D", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        End If

        Call subXLSPulaLinha(1, locLinhaXLS)

        Call supXLSAjustaLinha(locLinhaXLS, 2)

        Call subXLSPulaLinha(1, locLinhaXLS)

        ' The managing-unit line is printed for every unit code except 9999.
        If Val(glfCdUG) <> 9999 Then
            Call subXLSImprimeCelula("Unidade Gestora: " & glfDSUnidadeGestora, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)
        End If

        ' First table. The second argument of subImprimeValoresLinha runs from 1 to 4 and nests
        ' rows under the row above. A parent's code list is the union of its children's codes:
        ' "Empréstimos" lists 25,26, which are its "Internos" 25 and "Externos" 26.
        Call ImprimeXLS_2017_Cabecalho("DÍVIDA CONSOLIDADA")
        Call subImprimeValoresLinha("DÍVIDA CONSOLIDADA - DC (I)", 1, LINHA_DIVIDA_CONSOLIDADA, "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Dívida Mobiliária", 2, "22", "", 0, xlsFundoCinza)
        ' Contractual debt sums every code of its level-3 children below (25, 26, 27, 29, 30,
        ' 32–37).
        Call subImprimeValoresLinha("Dívida Contratual", 2, "25,26,27,29,30,32,33,34,35,36,37", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Empréstimos", 3, "25,26", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Internos", 4, "25", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Externos", 4, "26", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Reestruturação da Dívida de Estados e Municípios", 3, "27", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Financiamentos", 3, "29,30", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Internos", 4, "29", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Externos", 4, "30", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Parcelamento e Renegociação de dívidas", 3, "32,33,34,35,36", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("De Tributos", 4, "32", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("De Contribuições Previdenciárias", 4, "33", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("De Demais Contribuições Sociais", 4, "34", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Do FGTS", 4, "35", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Com Instituição Não Financeira", 4, "36", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Demais Dívidas Contratuais", 3, "37", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Precatórios Posteriores a 05/05/2000 (inclusive) - Vencidos e não pagos", 2, "38", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Outras Dívidas", 2, "39", "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("DEDUÇÕES (II)", 1, RetornaNrLinhaDeducao(), "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Disponibilidade de Caixa" & funNumeroSobrescrito(1), 2, LINHA_DISPONIBILIDADE_CAIXA, "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("Disponibilidade de Caixa Bruta", 3, LINHA_DISPONIBILIDADE_CAIXA_BRUTA, "", 0, xlsFundoCinza)
        Call subImprimeValoresLinha("(-) Restos a Pagar Processados", 3, LINHA_RESTOS_A_PAGAR, "", 0, xlsFundoCinza)

        ' The restitutable deposits deduction row exists only from 2022, which pushes the
        ' following rows one place down in those years.
        If glbExercicio >= 2022 Then
            Call subImprimeValoresLinha("(-) Depósitos Restituíveis e Valores Vinculados", 3, "44", "", 0, xlsFundoCinza)
        End If

        Dim locNumeroLinhaExtra As Short

        ' The "Demais Haveres" row is located through RetornaNumeroLinha instead of being passed
        ' as a literal code, unlike the row just above.
        locNumeroLinhaExtra = RetornaNumeroLinha("44")

        Call subImprimeValoresLinha("Demais Haveres Financeiros", 2, locNumeroLinhaExtra, "", 0, xlsFundoCinza)
        locNumeroLinhaExtra = RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)

        Call subImprimeValoresLinha("DÍVIDA CONSOLIDADA LÍQUIDA (DCL) (III) = (I - II)", 1, locNumeroLinhaExtra, "", 0, xlsFundoCinzaEscuro)
        ' Bordering locLinhaXLS - 1 relies on the previous call having already moved the counter
        ' past the row it printed.
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
        locNumeroLinhaExtra = RetornaNumeroLinha(46)

        Call subImprimeValoresLinha("RECEITA CORRENTE LÍQUIDA - RCL (IV)", 1, locNumeroLinhaExtra, "", 0, xlsFundoCinzaEscuro)
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)

        ' From 2020 two extra RCL rows are inserted, and only in that layout are the rows resolved
        ' from codes 39 and 40 given height 30.
        If glbExercicio >= 2020 Then
            locNumeroLinhaExtra = RetornaNumeroLinha(47)

            Call subImprimeValoresLinha("(-) Transferências obrigatórias da União relativas às emendas individuais " & vbLf & " (art. 166-A, § 1º, da CF) (V)", 1, locNumeroLinhaExtra, "", 0, xlsFundoCinza)
            Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
            locNumeroLinhaExtra = RetornaNumeroLinha(48)

            Call subImprimeValoresLinha("RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE " & vbLf & " ENDIVIDAMENTO (VI) = (IV - V)", 1, locNumeroLinhaExtra, "", 0, xlsFundoCinza)
            Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
            supXLSAjustaLinha(RetornaNumeroLinha(39), 30)
            supXLSAjustaLinha(RetornaNumeroLinha(40), 30)
        End If

        Dim numeroLinhaAux1 As String
        Dim numeroLinhaAux2 As String
        Dim numeroLinhaAux3 As String
        Dim numeroLinhaAux4 As String

        ' The ratio and limit rows shift by two codes from 2020 because of the two rows above:
        ' "47".."50" before 2020 become "49".."52". For example, the DC/RCL ratio is row 47 in
        ' 2019 and row 49 in 2020.
        numeroLinhaAux1 = RetornaNumeroLinha(IIf(glbExercicio < 2020, "47", "49"))
        numeroLinhaAux2 = RetornaNumeroLinha(IIf(glbExercicio < 2020, "48", "50"))
        numeroLinhaAux3 = RetornaNumeroLinha(IIf(glbExercicio < 2020, "49", "51"))
        numeroLinhaAux4 = RetornaNumeroLinha(IIf(glbExercicio < 2020, "50", "52"))

        If glbExercicio >= 2020 Then
            Call subImprimeValoresLinha("% da DC sobre a RCL AJUSTADA (I/VI)", 1, numeroLinhaAux1, "", 0, xlsFundoCinza)
        Else
            Call subImprimeValoresLinha("% da DC sobre a RCL (I/RCL)", 1, numeroLinhaAux1, "", 0, xlsFundoCinza)
        End If
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)

        If glbExercicio >= 2020 Then
            Call subImprimeValoresLinha("% da DCL sobre a RCL AJUSTADA (III/VI)", 1, numeroLinhaAux2, "", 0, xlsFundoCinzaEscuro)
        Else
            Call subImprimeValoresLinha("% da DCL sobre a RCL (III/RCL)", 1, numeroLinhaAux2, "", 0, xlsFundoCinzaEscuro)
        End If
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
        ' The percentage in the label is formatted with "##0.00", so 120 shows as "120.00" between
        ' angle brackets.
        Call subImprimeValoresLinha("LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL - <" & VB6Methods.Format6(locPcIndiceExcessoDespesaPessoalTotal, "##0.00", 0, 0) & "%>", 1, numeroLinhaAux3, "", 0, xlsFundoCinza)
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
        ' The alert percentage is 90% of the Senate limit total. For example, 120.00 gives 108.00.
        Call subImprimeValoresLinha("LIMITE DE ALERTA (inciso III do § 1º do art. 59 da LRF) - <" & VB6Methods.Format6((locPcIndiceExcessoDespesaPessoalTotal * 0.9), "##0.00", 0, 0) & "%>", 1, numeroLinhaAux4, "", 0, xlsFundoCinza)
        ' Unlike the earlier borders, this one spans down to the current row, so the blank row
        ' printed next is closed inside the same frame.
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)

        Call subXLSImprimeCelula(" ", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), xlsBordaExterna, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' The second table always starts on a new page.
        Call subXLSNovaPagina(locLinhaXLS)

        Dim locNumeroLinhaOutrosValores As String

        ' The starting code is "52" before 2020 and LINHA_PASSIVOATUARIAL afterwards. Each
        ' following row then adds 1 to the resolved value, not to the code, so those rows must be
        ' consecutive. With Option Strict Off, a string such as "52" plus 1 becomes 53 and is
        ' stored back as "53".
        locNumeroLinhaOutrosValores = RetornaNumeroLinha(IIf(glbExercicio < 2020, "52", LINHA_PASSIVOATUARIAL))
        Call ImprimeXLS_2017_Cabecalho("OUTROS VALORES NÃO INTEGRANTES DA DC")
        Call subImprimeValoresLinha("PRECATÓRIOS ANTERIORES A 05/05/2000", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
        locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1
        Call subImprimeValoresLinha("PRECATÓRIOS POSTERIORES A 05/05/2000" & funNumeroSobrescrito(2) & " (Não incluídos na DCL)", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
        locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1
        Call subImprimeValoresLinha("PASSIVO ATUARIAL", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)

        ' Insufficiency and deposit rows exist only up to 2021. In 2018, for example, the sequence
        ' is 52, 53, 54 (actuarial liability), 55, 56, 57 (unprocessed RP), 58 (ARO), 59 (PPP), 60
        ' (judicial appropriation).
        If glbExercicio <= 2021 Then
            locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1
            Call subImprimeValoresLinha("INSUFICIÊNCIA FINANCEIRA", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1

            ' Only the label changes between 2017 and later years; the row position is the same.
            If glbExercicio <= 2017 Then
                Call subImprimeValoresLinha("DEPÓSITOS", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            Else
                Call subImprimeValoresLinha("DEPÓSITOS E CONSIGNAÇÕES SEM CONTRAPARTIDA", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            End If
        End If
        locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1
        Call subImprimeValoresLinha("RP NÃO-PROCESSADOS", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
        locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1
        Call subImprimeValoresLinha("ANTECIPAÇÕES DE RECEITA ORÇAMENTÁRIA – ARO", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
        ' The counter is advanced here even in 2017, when no PPP row follows, so the last
        ' increment goes unused in that year.
        locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1

        ' The PPP and judicial appropriation rows exist only from 2018, and the appropriation
        ' label changes from 2020.
        If glbExercicio >= 2018 Then
            Call subImprimeValoresLinha("DÍVIDA CONTRATUAL DE PPP", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            locNumeroLinhaOutrosValores = locNumeroLinhaOutrosValores + 1

            If glbExercicio >= 2020 Then
                Call subImprimeValoresLinha("APROPRIAÇÃO DE DEPÓSITOS JUDICIAIS", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            Else
                Call subImprimeValoresLinha("APROPRIAÇÃO DE DÉBITOS JUDICIAIS - LC 151/2015", 1, locNumeroLinhaOutrosValores, "", 0, xlsFundoCinza)
            End If
        End If
        ' The closing border uses style 8 instead of xlsBordaExterna and frames only the last
        ' printed row.
        Call supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, IIf(glfImprimeSemestral, 7, 8), 8, -4138, 0, 0, 0, 0, 0, 0)

        ' Column widths: columns 1–3 get 1 and column 4, the description column, gets 40. Value
        ' columns get 14 when printing by semester, 11 when in thousands, and 0 otherwise.
        For col01 = 1 To IIf(glfImprimeSemestral, 7, 8)
            If col01 = 1 Or col01 = 2 Or col01 = 3 Then
                Call supXLSAjustaColuna(col01, 1)
            ElseIf col01 = 4 Then
                Call supXLSAjustaColuna(col01, 40)
            ElseIf glfImprimeSemestral Then
                Call supXLSAjustaColuna(col01, 14)
            ElseIf Not glfImprimeSemestral And glfMilhares Then
                Call supXLSAjustaColuna(col01, 11)
            Else
                Call supXLSAjustaColuna(col01, 0)
            End If
        Next col01

        ' These lines are footnotes 1 and 2, referenced by the superscripts added to the cash
        ' availability and post-2000 precatórios labels above. Each sentence fragment is merged
        ' across the full table width.
        Call subXLSImprimeCelula("1. Se o saldo apurado for negativo, ou seja, se o total da Disponibilidade de Caixa Bruta for menor que Restos a Pagar Processados, esse saldo negativo", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call subXLSImprimeCelula("não deverá ser informado nessa linha, mas sim na linha da ""Insuficiência Financeira"", no quadro ""Outros Valores não integrantes da Dívida Consolidada"".", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call subXLSImprimeCelula("Assim, quando o cálculo de Disponibilidade de Caixa for negativo, o valor dessa linha deverá ser (0) ""zero"".", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call subXLSImprimeCelula("2. Refere-se aos precatórios posteriores a 05/05/2000 que, em cumprimento ao disposto no artigo 100 da Constituição Federal, ainda não foram", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call subXLSImprimeCelula("incluídos no orçamento ou constam no orçamento e ainda não foram pagos. Ao final do exercício em que esses precatórios foram incluídos ou que ", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)
        Call subXLSImprimeCelula("deveriam ter sido incluídos, os valores deverão compor a linha ""Precatórios"".", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Reads the free-text note stored for account 12 in the selected quadrimestre. Here
        ' institution type 2 filters idPoder 3 and any other type filters idPoder 1, a different
        ' mapping from the first query.
        glbSQL = "SELECT cdConta, dsExcesso FROM RelLRFGestaoFiscalExcesso "
        glbSQL = glbSQL & "WHERE dtMes = " & glfQuadrimestre

        If glbTipoInstituicao = 2 Then
            glbSQL = glbSQL & " AND idPoder = 3 "
        Else
            glbSQL = glbSQL & " AND idPoder = 1"
        End If
        glbSQL = glbSQL & " AND cdConta = 12"

        ' The note, the additional information, the page setup and the finalization all run only
        ' when this query opens. If it fails, the workbook is left unfinished.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) = True Then
            ' The "Nota:" heading is printed whenever a row exists, even if its text turns out to
            ' be blank.
            If Not glbSnapShot.EOF Then
                Call subXLSImprimeCelula("Nota:", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
                Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, False)
                Call subXLSPulaLinha(1, locLinhaXLS)
                If Not IsNull(glbSnapShot("dsExcesso").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsExcesso").Value)) > 0 Then
                    ' Note text is printed justified with wrapping enabled, and the merge passes
                    ' True so the merged cell can hold several lines.
                    Call subXLSImprimeCelula(Trim(glbSnapShot("dsExcesso").Value), locLinhaXLS, 1, "J", locFonteXLS, 0, "", 0, 0, "S", 0, "", True, 0, "")
                    Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8), 0, True)
                    Call subXLSPulaLinha(1, locLinhaXLS)
                End If
                glbSnapShot.Close()
            End If

            ' The period dates are rebuilt here from the same month and year values. When no
            ' additional information is printed (the call returns False), the standard closing
            ' comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.XLS, VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio), locLinhaXLS, 8, Nothing, 105, 1, False, 0, 0, #12/30/1899#) Then
                Call ImprimeComentarioFinal()
            End If

            ' Page margins, header margins and orientation all come from global settings before
            ' the workbook is finalized.
            Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, False)
            Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            ' The mouse pointer is restored only on this path, after the workbook is finalized.
            Screen6.MousePointer = 0
        End If
    End Sub
End Class
