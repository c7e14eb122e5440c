' Builds the analytical spreadsheet of the personnel expense statement (RGF Annex I). It writes an
' optional sheet header with a twelve-month column grid, then one row per expense group filled
' from filtered sums, the net expense, the current net revenue (RCL), and the maximum, prudential
' and alert limits. The steps share state through globals. glfLinhaXLS is the row cursor every
' subXLS helper writes at. glfClsRelatorio and glfClsValores hold the loaded data, and their
' FilterFields and filters decide what each FilterSum returns. glfValor divides every printed
' money amount. Data must be loaded and each group's filter set before its sums are read, and the
' sheet is finalized only after the notes are written.
Imports CP.Geral
Imports System.Math
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUEXCEL

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' Writes the header, the group rows and the limit block in a fixed top-to-bottom order. Each
    ''' row's label is placed at glfLinhaXLS - 1 after the value helpers have filled that row, so
    ''' moving a block means moving its value calls, label and borders together.
    ''' </summary>
    Private Sub ImprimeXLS_2015_Analitico()

        Dim nrDespesaTotalAtu As Decimal,
            nrDespesaTotalAnt As Decimal,
            nrDespesaTotalAnoAtu As Decimal,
            nrDespesaTotalAnoAnt As Decimal,
            nrDespesaItemAtu As Decimal,
            nrDespesaItemAnt As Decimal,
            nrDPNaoProcessadoAtu As Decimal,
            nrDPNaoProcessadoItem As Decimal,
            nrDPNaoProcessadosAnoAtu As Decimal,
            nrDespesaLiquidaAtu As Decimal,
            nrDespesaLiquidaAnt As Decimal,
            nrPCLimMax As Decimal,
            nrValorLimPrud As Decimal,
            nrTotalReceitasAcobertar As Decimal,
            lgIntervalo As VB6FixedString = New VB6FixedString(2)
        ' Accumulates the page-setup and header tag string, which fugPublicaTB, the signer routine
        ' and the initialization routine receive in turn.
        Dim x As String = ""

        ' Read once; UNICA adds a border under the header grid and gives column 2 a width of 13
        ' instead of 12.
        Dim tpPlanilha As TipoPlanilhaEnu

        Dim snpDtInicial As Date,
            snpDtFinal As Date

        ' Reused throughout as scratch text for titles, the period label and the year-dependent
        ' row labels.
        Dim snpTituloPlanVl5 As String = String.Empty

        Try

            ' Coletando parâmetro de geração de planilha 
            tpPlanilha = funTipoPlanilha()

            ' Inicializando variáveis 
            nrDespesaItemAnt = 0
            ' Every accumulator starts at zero, including the global revenue and
            ' individual-amendment transfer values, so nothing summed in an earlier run of this
            ' report reaches these rows.
            nrDespesaTotalAnt = 0
            glvVlReceitaAtu = 0
            glfVlReceitaAnt = 0
            nrDespesaTotalAnoAnt = 0
            nrDespesaItemAtu = 0
            nrDespesaTotalAnoAtu = 0
            nrDespesaTotalAtu = 0
            glfVlReceitaAno = 0

            ' Account 12 is the account whose type-1 sums give the gross personnel expense row
            ' (code 10).
            glfCdContaRevisao = 12
            glfAjusteXLS = 0
            nrDPNaoProcessadoAtu = 0
            nrDPNaoProcessadoItem = 0
            nrDPNaoProcessadosAnoAtu = 0
            glfVlTransfObrigEmendasIndividuais = 0
            ' The header uses glfFonteXLS as set here, while the body and limit rows mostly pass
            ' glfFonteXLS - 1.
            glfFonteXLS = 7

            ' lgIntervalo is a two-character fixed string holding the state abbreviation shown in
            ' the title. For one specific serial number the code shows "ES" instead of
            ' glbUFPrefeitura.
            lgIntervalo.Value = glbUFPrefeitura

            If glfNrSerie.Value = "09852009990" Then
                lgIntervalo.Value = "ES"
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Period bounds for the published header run from the first day of glfDtMesInicial to
            ' the last day of glfDtMesFinal, both in glbExercicio, built from day/month/year
            ' strings.
            snpDtInicial = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
            snpDtFinal = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)

            'Carrega o cabEcalho do relatorio 
            x = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:6>"
            x = x & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>" &
                "<IMPRESSAOPORPAGINA>"
            x = fugPublicaTB(x, glbExercicio, 4, 4, 1, snpDtInicial, snpDtFinal, glfCdUG)

            ' The header and column grid are drawn only when glfGeracaoRelatorio is True; the
            ' loading, sums and body rows below run in either case.
            If glfGeracaoRelatorio = True Then

                ' Signers are published into the header string before the sheet is initialized. If
                ' either step fails, the cursor is restored and the method ends without writing
                ' anything.
                If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Planilha, x) Then

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Exit Sub

                End If

                ' Inicialização
                If Not supXLSInicializaRelatorio(glfCdRelatorio, x, True) Then

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Exit Sub

                End If

                Call supXLSTratadorEventos(New clsXLSTrataEventos)

                ' The title line is the client name and state, plus the branch of power when a
                ' flag is set, uppercased and merged across columns 1 to 11.
                snpTituloPlanVl5 = glbGenericas.NomeCliente & " - " & lgIntervalo.Value

                If glfIsExecutivo Then

                    snpTituloPlanVl5 = snpTituloPlanVl5 & " - Poder Executivo"

                ElseIf glfIsLegislativo Then

                    snpTituloPlanVl5 = snpTituloPlanVl5 & " - Poder Legislativo"

                End If

                snpTituloPlanVl5 = UCase(snpTituloPlanVl5)

                glfLinhaXLS = 1

                Call subXLSImprimeCelula(snpTituloPlanVl5, glfLinhaXLS, 1, , glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", glfLinhaXLS, 1)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("DEMONSTRATIVO DA DESPESA COM PESSOAL", glfLinhaXLS, 1, , , XL_ESTILO.xlNegrito)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", glfLinhaXLS, 1)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' The period label covers the twelve months ending at glfDtMesFinal, using the
                ' year of glbDtMovimento rather than glbExercicio. For final month 12 it runs from
                ' month 1 to month 12 of that year.
                If glfDtMesFinal = 12 Then

                    snpTituloPlanVl5 = Trim(funMesExtenso(1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) & " a " &
                                       Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(VariaveisGlobais.glbDtMovimento)
                Else

                    ' For final month 4 with movement year 2016, the label runs from the text
                    ' funMesExtenso gives for month 5 of 2015 to that of month 4 of 2016.
                    snpTituloPlanVl5 = Trim(funMesExtenso(glfDtMesFinal + 1)) & "/" &
                                       (Year(VariaveisGlobais.glbDtMovimento) - 1) & " a " &
                                       Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(VariaveisGlobais.glbDtMovimento)
                End If

                Call subXLSImprimeCelula(UCase(snpTituloPlanVl5), glfLinhaXLS, 1)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

                Call subXLSPulaLinha(2, glfLinhaXLS)

                Call subXLSImprimeCelula("RGF - ANEXO I (LRF, art. 55, inciso I, alínea ""a"")", glfLinhaXLS, 1, ,
                                         glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' The unit caption follows glfChkMilharesValue, while the amounts themselves are
                ' scaled only by glfValor.
                If glfChkMilharesValue = 1 Then

                    Call subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 11, "D", glfFonteXLS)
                Else

                    Call subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 11, "D", glfFonteXLS)
                End If

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' When glfCdUG is 9999 the management-unit line is skipped, so the header is one
                ' row shorter.
                If glfCdUG <> 9999 Then

                    Call subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, , glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

                    Call subXLSPulaLinha(1, glfLinhaXLS)
                End If

                ' The header block places "DESPESAS EXECUTADAS" over columns 4 to 11, "(Últimos 12
                ' Meses)" below it, then "LIQUIDADAS" over columns 4 to 10. Column 11 is kept for
                ' the amounts inscribed as restos a pagar não processados.
                Call subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.xlNegrito, ,
                                         , xlBright_Gray, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11)

                Call subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 11, , 0, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("(Últimos 12 Meses)", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.xlNegrito, ,
                                         , xlBright_Gray)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11,
                                     XL_BORDAEXTERNA.xlSuperior + XL_BORDAEXTERNA.xlInferior,
                                     -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlEsquerdo, -4138, 0, , 0)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 10)

                Call subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.xlNegrito, , ,
                                         xlBright_Gray)

                Call subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 10, XL_BORDAEXTERNA.xlContornoCelula, -4138, 0, , 0)
                Call subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlEsquerdo, -4138, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlEsquerdo, -4138, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                'Imprime Borda as colunas cinzas
                Dim snpDtMes As Date = VB6VariantMethods.DateAdd6("m", -11, VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & Year(VariaveisGlobais.glbDtMovimento)))
                ' Column cursor for the month headings, running from 4 to 9 in each loop; the
                ' loops use the global glbInd as their counter.
                Dim cxTmpInt As Short = 4

                For glbInd = 1 To 6

                    Call subXLSImprimeCelula("", (glfLinhaXLS - 1), cxTmpInt, "C", glfFonteXLS, , , , xlBright_Gray)

                    Call subXLSImprimeCelula(funMesExtenso(Month(snpDtMes)) & "/" & Year(snpDtMes), glfLinhaXLS,
                                             cxTmpInt, "C", glfFonteXLS, XL_ESTILO.xlNegrito, , , xlBright_Gray)
                    cxTmpInt = cxTmpInt + 1

                    snpDtMes = VB6VariantMethods.DateAdd6("M", 1, snpDtMes)
                Next glbInd

                Call subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlEsquerdo, -4138, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                'Imprime Borda as colunas cinzas
                snpDtMes = VB6VariantMethods.DateAdd6("m", -5, VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & Year(VariaveisGlobais.glbDtMovimento)))
                ' The second row starts five months back and names the remaining six months in the
                ' same columns. Adding six days to the first of a month never changes the month
                ' read. For final month 4 of 2016 it shows month 11 of 2015 through month 4 of
                ' 2016.
                cxTmpInt = 4

                For glbInd = 1 To 6

                    Call subXLSImprimeCelula(funMesExtenso(Month(VB6Support.DoubleToDate6(VB6Support.DateToDouble6(snpDtMes) + 6))) & "/" & Year(snpDtMes),
                                             glfLinhaXLS, cxTmpInt, "C", glfFonteXLS, XL_ESTILO.xlNegrito, , ,
                                             xlBright_Gray)

                    cxTmpInt = cxTmpInt + 1

                    snpDtMes = VB6VariantMethods.DateAdd6("M", 1, snpDtMes)
                Next glbInd

                ' Column 10 is merged over the last three header rows for the twelve-month total
                ' (a), and column 11 over the last four rows for the not-processed column (b).
                ' These offsets depend on the exact rows drawn above.
                Call subXLSAgrupaCelulas(glfLinhaXLS - 2, 10, glfLinhaXLS, 10)

                Call subXLSImprimeCelula("TOTAL" & vbLf & "(ÚLTIMOS" & vbLf & "12 MESES)" & vbLf & "(a)", glfLinhaXLS - 2,
                                         10, "C", glfFonteXLS - 1, XL_ESTILO.xlNegrito, , , xlBright_Gray, "C")

                Call subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlEsquerdo, -4138, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlEsquerdo + XL_BORDAEXTERNA.xlInferior,
                                     -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSAgrupaCelulas(glfLinhaXLS - 3, 11, glfLinhaXLS, 11)

                Call subXLSImprimeCelula("INSCRITAS EM" & vbLf & "RESTOS A PAGAR" & vbLf & "NÃO" & vbLf & "PROCESSADOS" &
                                         vbLf & "(b)", glfLinhaXLS - 3, 11, "C", glfFonteXLS - 1, XL_ESTILO.xlNegrito, ,
                                         , xlBright_Gray, "C")

                ' The row-label header merges columns 1 to 3 across all six header rows, starting
                ' from the "DESPESAS EXECUTADAS" row.
                Call subXLSAgrupaCelulas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3)

                Call subXLSImprimeCelula("DESPESA COM PESSOAL", glfLinhaXLS - 5, 1, "C", glfFonteXLS, XL_ESTILO.xlNegrito,
                                         , , xlBright_Gray, "C")

                Call subXLSPoeBordas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3,
                                     XL_BORDAEXTERNA.xlDireito + XL_BORDAEXTERNA.xlSuperior + XL_BORDAEXTERNA.xlInferior,
                                     -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSPoeBordas(glfLinhaXLS - 3, 4, glfLinhaXLS - 1, 10, XL_BORDAEXTERNA.xlContornoCelula, -4138, 0,
                                     XL_BORDAINTERNA.xlHorizontal, -4138)

                ' For UNICA sheets an extra bottom border is drawn in column 11 four rows up.
                If tpPlanilha = TipoPlanilhaEnu.UNICA Then

                    Call subXLSPoeBordas(glfLinhaXLS - 4, 11, glfLinhaXLS - 4, 11,
                                         XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
                End If

            End If

            ' Load order matters. Months and values are loaded first, then glfClsRelatorio is
            ' emptied and refilled with snpRelatorio's fields and rows. Not-processed amounts are
            ' loaded only when the period ends in month 12.
            Call subCarregaAnosMeses()
            Call subCarregaValores()

            glfClsRelatorio.DeleteAll()
            glfClsRelatorio.LoadFieldsFromRecordset(snpRelatorio)
            glfClsRelatorio.LoadFromRecordset(snpRelatorio, False)

            If glfDtMesFinal = 12 Then

                Call subCarregaValoresNaoProcessados()
            End If

            ' Rewinds snpRelatorio only when it holds rows.
            If snpRelatorio.RecordCount Then

                snpRelatorio.MoveFirst()
            End If

            ' glfClsValores is matched on account, type, month and year, and glfClsRelatorio on
            ' type and account. Each group below calls subTotalizaTipo and subFiltroRelatorio with
            ' a type, an account list and a comparison, and the FilterSum calls that follow read
            ' the filtered set.
            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            glfClsRelatorio.FilterFields = "idTipo,cdConta"

            'DESPESAS EXECUTADAS

            'EXECUTADAS 
            'LIQUIDADAS 
            'DESPESA BRUTA COM PESSOAL
            glfQuadroXLS = 3

            ' Gross expense (I) is type 1, account glfCdContaRevisao, compared with xlIgual. Its
            ' three sums go into the Total* variables because the net and limit rows reuse them.
            Call subTotalizaTipo(1, glfCdContaRevisao, xlIgual, True)
            Call subFiltroRelatorio(1, glfCdContaRevisao, xlIgual)

            nrDespesaTotalAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaTotalAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoAtu = glfClsRelatorio.FilterSum("vlNaoProcessado")

            ' Every group follows the same steps. It sets glfCodigoLinha, prints the monthly
            ' values, prints the twelve-month total and not-processed amount, writes the label on
            ' the row just filled, and advances one row.
            glfCodigoLinha = "10"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaTotalAtu, nrDespesaTotalAnt, nrDPNaoProcessadoAtu, 1)

            'DESPESA BRUTA COM PESSOAL (I)
            Call subImprimeTituloDespesa("DESPESA BRUTA COM PESSOAL (I)", "E", 1)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL ATIVO
            Call subTotalizaTipo(1, "1,3,6,7,8,9,10,11,13", xlContidoEm, False)
            Call subFiltroRelatorio(1, "1,3,6,7,8,9,10,11,13", xlContidoEm)

            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")

            glfCodigoLinha = "20"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 1)

            Call subImprimeTituloDespesa("Pessoal Ativo", "E", 1)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL INATIVO E PENSIONISTAS
            Call subTotalizaTipo(1, "4,5", xlContidoEm, False)
            Call subFiltroRelatorio(1, "4,5", xlContidoEm)

            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")

            glfCodigoLinha = "30"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 1)

            Call subImprimeTituloDespesa("Pessoal Inativo e Pensionistas", "E", 1)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL TERCEIRIZADO
            Call subTotalizaTipo(1, "2", xlContidoEm, False)
            Call subFiltroRelatorio(1, "2", xlContidoEm)

            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")

            glfCodigoLinha = "40"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 1)
            Call subImprimeTituloDespesa(
                "Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (" & Chr(167) &
                " 1º do art. 18 da LRF)", "J", 1)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL NAO COMPUTADO
            glfClsValores.FilterFields = "idTipo,nrMes,nrAno"
            ' For total II the account field is dropped from both filter lists and an empty
            ' account list is passed, so the sums span every type-2 account. The account fields
            ' are restored before the type-2 subitems.
            glfClsRelatorio.FilterFields = "idTipo"

            Call subTotalizaTipo(2, "", xlContidoEm, True)
            Call subFiltroRelatorio(2, "", xlContidoEm)

            Dim snpPessoalNaoComputados As Decimal = glfClsRelatorio.FilterSum("Valor")

            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Despesa não computada
            glfCodigoLinha = "50"
            Call subImprimeXLSVlLiquidacoesMes()

            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 1)

            ' The label is written at glfLinhaXLS - 1 because the value helpers have already moved
            ' past the row they filled.
            Call subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS(II)" & "(" & Chr(167) & " 1º do art. 19 da LRF)",
                                     glfLinhaXLS - 1, 1, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , ,
                                     glfCodigoLinha)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL NAO COMPUTADO
            'INDENIZACAO E INCENTIVO
            nrDespesaTotalAnoAtu = nrDespesaItemAtu
            ' The sums of II are saved here before the subitems reuse the item variables; the III
            ' row and the DTP subtract these saved values.
            nrDespesaTotalAnoAnt = nrDespesaItemAnt
            nrDPNaoProcessadosAnoAtu = nrDPNaoProcessadoItem

            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            glfClsRelatorio.FilterFields = "cdConta,idTipo"
            ' The subitems of II use account lists 1,2 then 3, 5 and 4, at level 2. They are
            ' labelled in column 2, with column 1 reset to width 1 after each one.
            Call subTotalizaTipo(2, "1,2", xlContidoEm, False)
            Call subFiltroRelatorio(2, "1,2", xlContidoEm)
            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")
            glfCodigoLinha = "60"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 2)
            Call subXLSImprimeCelula(
                "Indenizações por Demissão e Incentivos à Demissão Voluntária", glfLinhaXLS - 1, 2, "J",
                glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSAjustaColuna(1, 1)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, , -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL NAO COMPUTADO
            'DECISAO JUDICIAL
            Call subTotalizaTipo(2, "3", xlContidoEm, False)
            Call subFiltroRelatorio(2, "3", xlContidoEm)
            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")
            glfCodigoLinha = "70"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 2)
            Call subXLSImprimeCelula("Decorrentes de Decisão Judicial", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , ,
                                     , "C", glfMascaraXLS, , , , glfCodigoLinha)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSAjustaColuna(1, 1)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, , -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL NAO COMPUTADO
            'DESPESAS EXERCICIOS ANTERIOR
            Call subTotalizaTipo(2, "5", xlContidoEm, False)
            Call subFiltroRelatorio(2, "5", xlContidoEm)
            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")
            glfCodigoLinha = "80"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 2)
            Call subXLSImprimeCelula("Despesas de Exercícios Anteriores", glfLinhaXLS - 1, 2, "J",
                                     glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSAjustaColuna(1, 1)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, , -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'PESSOAL NAO COMPUTADO
            'INATIVOS RECURSOS VINCULADOS
            Call subTotalizaTipo(2, "4", xlContidoEm, False)
            Call subFiltroRelatorio(2, "4", xlContidoEm)
            nrDespesaItemAtu = glfClsRelatorio.FilterSum("ValorAno")
            nrDespesaItemAnt = glfClsRelatorio.FilterSum("ValorAnt")
            nrDPNaoProcessadoItem = glfClsRelatorio.FilterSum("vlNaoProcessado")
            glfCodigoLinha = "90"
            Call subImprimeXLSVlLiquidacoesMes()
            Call subImprimeValorLiqNaoProc(nrDespesaItemAtu, nrDespesaItemAnt, nrDPNaoProcessadoItem, 2)
            Call subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", glfLinhaXLS - 1, 2, "J",
                                     glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSAjustaColuna(1, 1)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, , -4138, 0, XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The item totals are cleared before the total row, and snpRelatorio is rewound when
            ' it has more than one row before subImprimeTotaisMes writes the monthly figures of
            ' row 100.
            nrDespesaItemAnt = 0
            nrDespesaItemAtu = 0
            nrDPNaoProcessadoItem = 0
            If snpRelatorio.RecordCount > 1 Then

                snpRelatorio.MoveFirst()
            End If

            glfCodigoLinha = "100"
            Call subImprimeTotaisMes()
            Call subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL (III) = (I - II)", glfLinhaXLS - 1, 1, "E",
                                     glfFonteXLS - 1, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)

            ' The III total includes both ValorAno and ValorAnt before month 12, but only ValorAno
            ' in month 12. With TotalAtu 800, TotalAnt 200, AnoAtu 50 and AnoAnt 10 it gives 940
            ' for month 4 and 750 for month 12, each divided by glfValor.
            If glfDtMesFinal <> 12 Then

                Call subXLSImprimeCelula((nrDespesaTotalAtu + nrDespesaTotalAnt - (nrDespesaTotalAnoAtu + nrDespesaTotalAnoAnt)) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, , , , ,
                                         "C", glfMascaraXLS)
            Else

                Call subXLSImprimeCelula((nrDespesaTotalAtu - nrDespesaTotalAnoAtu) / glfValor, glfLinhaXLS - 1, 10, "D",
                                         glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            End If

            Call subXLSAgrupaCelulas(glfLinhaXLS - 1, 10, glfLinhaXLS, 10)
            ' Column 11 of III is the gross not-processed sum minus the non-computed not-processed
            ' sum.
            Call subXLSImprimeCelula((nrDPNaoProcessadoAtu - nrDPNaoProcessadosAnoAtu) / glfValor, glfLinhaXLS - 1, 11, "D",
                                     glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS - 1, 11, glfLinhaXLS, 11)
            Call subXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3)
            Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            nrDespesaLiquidaAnt = 0
            nrDespesaLiquidaAtu = 0

            ' Adequação de Planilha EM valor liquidado 
            nrDespesaLiquidaAtu = nrDespesaTotalAtu - nrDespesaTotalAnoAtu
            If glfDtMesFinal < 12 Then
                nrDespesaLiquidaAnt = (nrDespesaTotalAnt - nrDespesaTotalAnoAnt) + (nrDPNaoProcessadoAtu - nrDPNaoProcessadosAnoAtu)
            Else
                nrDespesaLiquidaAnt = (nrDPNaoProcessadoAtu - nrDPNaoProcessadosAnoAtu)
            End If

            ' glfQuadroXLS changes from 3, used for the expense rows, to 4 for the limit block.
            glfQuadroXLS = 4

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            Call subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", glfLinhaXLS, 1, "C", glfFonteXLS - 1,
                                     XL_ESTILO.xlNegrito, , , xlBright_Gray)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            Call subXLSImprimeCelula("VALOR", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.xlNegrito, , , xlBright_Gray)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Call subXLSImprimeCelula("% SOBRE A RCL", glfLinhaXLS, 11, "C", glfFonteXLS, XL_ESTILO.xlNegrito, , , xlBright_Gray)

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, , 0, 0, XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The trailing 110 sits in the argument position where the expense rows pass
            ' glfCodigoLinha, so the limit rows carry codes 110 to 170.
            Call subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL (IV)", glfLinhaXLS, 1, "E", glfFonteXLS - 1,
                                     , , , , , , , , , 110)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            ' glfVlReceitaAno and glfVlReceitaAnt were zeroed at the start, so the RCL printed
            ' next is whatever CalculReceitaCorrenteLiquida leaves in them.
            Call CalculReceitaCorrenteLiquida()

            Call subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1,
                                     , , , , "C", glfMascaraXLS)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Call subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
            Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, , 0, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' From 2017 the individual-amendment transfers are printed and subtracted from
            ' glfVlReceitaAno. The adjusted RCL, the DTP percentage and all three limits then use
            ' the reduced revenue; before 2017 they use the unadjusted RCL.
            If glbExercicio >= 2017 Then

                Call subXLSImprimeCelula("(-)Transferências obrigatórias da União relativas às emendas individuais(V) (" &
                                         Chr(167) & "13, art. 166 da CF)", glfLinhaXLS, 1, , glfFonteXLS - 1, , ,
                                         , , , , , , , 120)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

                Call subXLSImprimeCelula(glfVlTransfObrigEmendasIndividuais / glfValor, glfLinhaXLS, 7, "D",
                                         glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

                Call subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

                Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
                Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, , 0, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                glfVlReceitaAno -= glfVlTransfObrigEmendasIndividuais

                Call subXLSImprimeCelula(" = RECEITA CORRENTE LÍQUIDA AJUSTADA (VI)", glfLinhaXLS, 1, , glfFonteXLS - 1, , ,
                                         , , , , , , , 130)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

                Call subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor, glfLinhaXLS, 7, "D",
                                         glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

                Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

                Call subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

                Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0, , -4138)
                Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, , 0, 0, XL_BORDAINTERNA.xlHorizontal, -4138)

                Call subXLSPulaLinha(1, glfLinhaXLS)

            End If

            If glbExercicio >= 2017 Then

                ' The roman numerals in the labels shift with the year. Before 2017 the DTP is V
                ' and the limits are VI to VIII; from 2017 the DTP is VII and the limits VIII to
                ' X. From 2020 the prudential and alert labels become X and XI.
                snpTituloPlanVl5 = "DESPESA TOTAL COM PESSOAL - DTP (VII) = (IIIa + IIIb)"
            Else
                snpTituloPlanVl5 = "DESPESA TOTAL COM PESSOAL - DTP (V) = (IIIa + IIIb)"
            End If

            Call subXLSImprimeCelula(snpTituloPlanVl5, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , xlBright_Gray, , , , ,
                                     , 140)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            ' The DTP is IIIa + IIIb: the net liquidated amount plus the net not-processed amount,
            ' with the previous-year part included only before month 12, as in the III row.
            If glfDtMesFinal <> 12 Then

                Call subXLSImprimeCelula(((nrDespesaTotalAtu - nrDespesaTotalAnoAtu) + (nrDespesaTotalAnt - nrDespesaTotalAnoAnt) +
                                          (nrDPNaoProcessadoAtu - nrDPNaoProcessadosAnoAtu)) / glfValor, glfLinhaXLS, 7, "D",
                                         glfFonteXLS - 1, , , , xlBright_Gray, , glfMascaraXLS)
            Else

                Call subXLSImprimeCelula(((nrDespesaTotalAtu - nrDespesaTotalAnoAtu) +
                                          (nrDPNaoProcessadoAtu - nrDPNaoProcessadosAnoAtu)) / glfValor, glfLinhaXLS, 7, "D",
                                         glfFonteXLS - 1, , , , xlBright_Gray, , glfMascaraXLS)
            End If

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Dim nrPCTLim As Decimal = 0

            ' The percentage of RCL stays 0 when the revenue sum is 0, which avoids dividing by
            ' zero. Otherwise it uses unscaled amounts, so glfValor does not affect it: a DTP of
            ' 965 on an RCL of 2,000 gives 48.25.
            If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 Then

                nrPCTLim = ((nrDespesaLiquidaAtu + nrDespesaLiquidaAnt) / (glfVlReceitaAno + glfVlReceitaAnt)) * 100
            End If

            Call subXLSImprimeCelula(nrPCTLim, glfLinhaXLS, 11, "D", glfFonteXLS - 1, , , , xlBright_Gray, "C",
                                     3)
            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)

            'CALCULO DO LIMITE PRUDENCIAL PODER EXECUTIVO
            If glfIsExecutivo = True Then

                ' idPoder 1 goes with the executive flag and 3 with the legislative flag. When
                ' neither flag is set, both rows with cdConta 1 are read from
                ' RelLRFGestaoFiscalIndice.
                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 " &
                         "ORDER BY idPoder"
            Else
                If glfIsLegislativo = True Then

                    glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 " &
                             "ORDER BY idPoder"
                Else
                    glbSQL =
                        "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 " &
                        "ORDER BY idPoder"
                End If
            End If

            ' The query result is read through glbSnapShot; if it cannot be opened, the method
            ' ends here and no limit rows are written.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                      TipoRecordset.snpPadraoLeituraAvancando, glbPlataforma) Then

                Exit Sub
            End If

            Dim nrPercentualMaxExecutivo As Decimal,
                nrPercentualMaxLegislativo As Decimal

            ' Each row's pcIndice is stored by its idPoder. A later row with the same idPoder
            ' overwrites an earlier one, and a power with no row keeps a percentage of 0.
            Do While Not glbSnapShot.EOF

                If glbSnapShot("idPoder").Value = 1 Then

                    nrPercentualMaxExecutivo = CDec(glbSnapShot("pcIndice").Value)
                End If

                If glbSnapShot("idPoder").Value = 3 Then

                    nrPercentualMaxLegislativo = CDec(glbSnapShot("pcIndice").Value)
                End If

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            ' The maximum percentage is chosen by checking the executive flag, then the
            ' legislative flag, then the consolidated flag (the sum of both). With none set it
            ' stays 0, and every limit amount and percentage below prints as 0.
            If glfIsExecutivo Then
                nrPCLimMax = nrPercentualMaxExecutivo
            Else

                If glfIsLegislativo Then
                    nrPCLimMax = nrPercentualMaxLegislativo
                Else

                    If glfIsConsolidado Then
                        nrPCLimMax = nrPercentualMaxExecutivo + nrPercentualMaxLegislativo
                    End If
                End If
            End If

            nrPCTLim = 0

            ' The maximum limit amount is RCL times the percentage over 100, so an RCL of 2,000 at
            ' 54 gives 1,080. nrValorLimPrud holds that amount divided by glfValor, and
            ' nrTotalReceitasAcobertar keeps the maximum percentage for the alert row.
            If ((glfVlReceitaAno + glfVlReceitaAnt) <> 0) And (nrPCLimMax <> 0) Then
                nrPCTLim = (((glfVlReceitaAno + glfVlReceitaAnt) * nrPCLimMax) / 100)
            End If
            nrValorLimPrud = nrPCTLim / glfValor
            nrTotalReceitasAcobertar = nrPCLimMax

            If glbExercicio >= 2017 Then

                snpTituloPlanVl5 = "LIMITE MÁXIMO (VIII) (incisos I,II e III, art. 20 da LRF)"
            Else
                snpTituloPlanVl5 = "LIMITE MÁXIMO (VI) (incisos I,II e III, art. 20 da LRF)"
            End If

            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSImprimeCelula(snpTituloPlanVl5, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , , 150)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            Call subXLSImprimeCelula(nrValorLimPrud, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Call subXLSImprimeCelula(nrPCLimMax, glfLinhaXLS, 11, "D", , , , , , , 3)

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            If glfIsExecutivo Then

                ' The prudential percentage is 95% of the same maximum: 54 becomes 51.3, and on an
                ' RCL of 2,000 the amount becomes 1,026.
                nrPCLimMax = (nrPercentualMaxExecutivo * 95) / 100
            Else

                If glfIsLegislativo Then
                    nrPCLimMax = (nrPercentualMaxLegislativo * 95) / 100
                Else

                    If glfIsConsolidado Then
                        nrPCLimMax = ((nrPercentualMaxExecutivo + nrPercentualMaxLegislativo) * 95) / 100
                    End If
                End If
            End If

            nrPCTLim = 0

            If ((glfVlReceitaAno + glfVlReceitaAnt) <> 0) And (nrPCLimMax <> 0) Then
                nrPCTLim = (((glfVlReceitaAno + glfVlReceitaAnt) * nrPCLimMax) / 100)
            End If

            If glbExercicio >= 2020 Then

                snpTituloPlanVl5 = "LIMITE PRUDENCIAL (X) = (0,95 x IX) (parágrafo único do art. 22 da LRF)"
            Else
                If glbExercicio >= 2017 Then

                    snpTituloPlanVl5 = "LIMITE PRUDENCIAL (IX) = (0,95 * VIII) (parágrafo único do art. 22 da LRF)"
                Else
                    snpTituloPlanVl5 = "LIMITE PRUDENCIAL (VII) = (0,95 * VI) (parágrafo único do art. 22 da LRF)"
                End If
            End If

            Call subXLSImprimeCelula(snpTituloPlanVl5, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , ,
                                     160)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            Call subXLSImprimeCelula(nrPCTLim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C",
                                     glfMascaraXLS)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Call subXLSImprimeCelula(nrPCLimMax, glfLinhaXLS, 11, "D", , , , , , , 3)

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            If modConstantesGerais.glbExercicio >= 2020 Then

                snpTituloPlanVl5 = "LIMITE DE ALERTA (XI) = (0,90 x IX) (inciso II do §1º do art. 59 da LRF)"
            Else
                If glbExercicio >= 2017 Then

                    snpTituloPlanVl5 = "LIMITE DE ALERTA (X) = (0,90 * VIII) (inciso II do § 1º do art. 59 da LRF)"
                Else
                    snpTituloPlanVl5 = "LIMITE DE ALERTA (VIII) = (0,90 * VI) (inciso II do § 1º do art. 59 da LRF)"
                End If
            End If

            Call subXLSImprimeCelula(snpTituloPlanVl5, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , ,
                                     170)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            ' The alert row takes 90% of the maximum row. Its amount comes from nrValorLimPrud,
            ' which is already divided by glfValor, and its percentage from
            ' nrTotalReceitasAcobertar, giving 972 and 48.6 for the figures above.
            Call subXLSImprimeCelula(nrValorLimPrud * 90 / 100, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C",
                                     glfMascaraXLS)

            Call subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 10)

            Call subXLSImprimeCelula(nrTotalReceitasAcobertar * 0.9, glfLinhaXLS, 11, "D", , , , , , , 3)

            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlInferior, -4138, 0,
                                 XL_BORDAINTERNA.xlHorizontal, -4138)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The footer text from ObterInformacoesRodape is merged across all eleven columns.
            Call subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "E", glfFonteXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Ajustando largura das colunas
            Call subXLSAjustaColuna(1, 1)
            If tpPlanilha = TipoPlanilhaEnu.UNICA Then
                Call subXLSAjustaColuna(2, 13)

            Else
                Call subXLSAjustaColuna(2, 12)
            End If

            For glbInd = 3 To 10

                Call subXLSAjustaColuna(glbInd, 11.2)
            Next glbInd

            Call subXLSAjustaColuna(10, 12)
            Call subXLSAjustaColuna(11, 12)

            ' The justification comes first, then the notes. From 2017 there is a single numbered
            ' note followed by a "Nota:" line; before 2017 the note is a multi-line explanation of
            ' liquidated versus not-processed expense. The merge and row step after the If serve
            ' whichever branch ran.
            Call ImprimeJustificativa()

            If glbExercicio >= 2017 Then

                Call subXLSImprimeCelula(
                    "1.Nos demonstrativos elaborados no primeiro e no segundo quadrimestre de cada exercício, os valores de restos a pagar não processados incritos em 31 de dezembro do exercício anterior continuarão a ser informados nesse campo.",
                    glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("Nota:", glfLinhaXLS, 1, "E", 7)
            Else

                Call subXLSImprimeCelula(
                    "Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas",
                    glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula(
                    "inscritas em restos a pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas",
                    glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("estão segregadas em:", glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula(
                    "    a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;",
                    glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula(
                    "    b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do",
                    glfLinhaXLS, 1, "E", 7)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("       exercício, por força inciso II do art. 35 da Lei 4.320/64.", glfLinhaXLS, 1,
                                         "E", 7)
            End If

            Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'Imprimi Informacao adicional
            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.Planilha,
                VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio),
                fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio), glfLinhaXLS, 11) Then

                ' Runs only when fugImprimeInformacaoAdicionalRelatorio returns False, so the
                ' closing comment appears when no additional information is printed. That call
                ' rebuilds the same period bounds as the header.
                ImprimeComentarioFinal2011()
            End If

            ' Ajustando página
            Call subXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)

            ' The workbook is finalized with glbQuebraPagina only after the page setup, which uses
            ' the global margins with the left margin increased by one.
            Call subXLSFinalizaRelatorio(glbQuebraPagina, , , , True)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception

            ' An exception from any step ends the report here, and supSMsgBox shows the translated
            ' error text.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class
