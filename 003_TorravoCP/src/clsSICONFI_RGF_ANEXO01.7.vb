' Builds the Excel version of the analytical personnel-expense statement (RGF Annex I, 2021
' layout), from the title block through the legal-limit rows and closing notes. Rows go down the
' sheet through the shared row pointer glfLinhaXLS, which each subXLSPulaLinha call advances. Data
' is loaded once into glfClsRelatorio. Each statement line then sets account filters with
' subTotalizaTipo and subFiltroRelatorio, sums ValorAno, ValorAnt and vlNaoProcessado with
' FilterSum, and prints the monthly and total cells. Type-2 (not computed) totals are subtracted
' from type-1 totals to get net expense. The revenue base and the index percentages from
' RelLRFGestaoFiscalIndice then set the maximum, prudential and alert limits.
Option Explicit On
Option Strict Off

Imports CP.SICONFI
Imports System.Math
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' Writes the whole sheet in one pass and keeps most working state in class-level glf fields,
    ''' so those fields are reset at the start of every call.
    ''' </summary>
    Private Sub ImprimeXLS_Analitico_Padrao2021()
        Dim curValorAno As Decimal, curValorAnt As Decimal
        Dim curTotalPoderExecutivoLiquidadasDezembro As Decimal
        Dim curTotalPoderLegislativoLiquidadasDezembro As Decimal
        Dim curTotalAno As Decimal, curTotalAnterior As Decimal
        ' Holds the two-character state code; it is used only in the title line built further
        ' down.
        Dim strEstado As New VB6FixedString(2)
        Dim strFormula As String = ""
        Dim curTotalNaoProc As Decimal, curValorNaoProc As Decimal, curValorNaoProcNaoComputado As Decimal
        Dim strTitulo As String = ""
        Dim dtInicioMes As Date
        Dim intColuna As Short
        Dim idtipo As TipoPlanilhaEnu
        Dim dtInicio As Date, dtTermino As Date
        Dim strUF As String = ""

        ' Paragraph id passed through funAtualizaParId on each limit row; it is set to 100 before
        ' the revenue rows.
        Dim iGlbIdParagrafo As Short = 0
        Try
            ' The sheet type chosen here later picks one extra header border and the width of
            ' column 2.
            idtipo = funTipoPlanilha()
            curValorAnt = 0
            curTotalAnterior = 0
            ' These class-level accumulators are zeroed so that values from an earlier report
            ' cannot carry into this one. CalculReceitaCorrenteLiquida and the limit rows read
            ' them later.
            glvVlReceitaAtu = 0
            glfVlReceitaAnt = 0
            curTotalPoderLegislativoLiquidadasDezembro = 0
            curValorAno = 0
            curTotalPoderExecutivoLiquidadasDezembro = 0
            curTotalAno = 0
            glfVlReceitaAno = 0
            glfCdContaRevisao = 12
            glfAjusteXLS = 0
            curTotalNaoProc = 0
            curValorNaoProc = 0
            curValorNaoProcNaoComputado = 0
            iGlbIdParagrafo = 0
            glfVlTransfObrigEmendasIndividuais = 0
            glfVlTransfObrigEmendasBancada = 0
            glfVlRCLAjustada = 0
            glfVlRCL = 0

            ' Base font value for the sheet; several cells use one less than this for smaller
            ' text.
            glfFonteXLS = 7

            'obtem estado para pesquisar limites
            strEstado.Value = glbUFPrefeitura
            ' For this one serial number the state shown in the title is replaced by "ES" instead
            ' of the value taken from glbUFPrefeitura.
            If glfNrSerie.Value = "09852009990" Then
                strEstado.Value = "ES"
            End If

            'Exibe mensagem aguarde como cursor de ampulheta
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The first and last days of the selected month range in the exercise year are passed
            ' to fugPublicaTB. The same range is rebuilt at the end for the additional-information
            ' call.
            dtInicio = VB6Methods.CDate6("01" & "/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
            dtTermino = fugRetornaUltimoDiaMes(CDate("01" & "/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio)))

            ' Layout directive string for the report. It is extended with a right-hand header
            ' holding page and date/time placeholders and a left footer, then handed to
            ' fugPublicaTB and supXLSInicializaRelatorio.
            strFormula = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:6>"
            strFormula = strFormula & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
            strFormula = strFormula & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

            strFormula = fugPublicaTB(strFormula, CShort(glbExercicio), 4, 4, 1, dtInicio, dtTermino, glfCdUG)

            'Publica Assinates se o relatório foi gerado
            If glfGeracaoRelatorio Then
                ' If signers cannot be published or the sheet cannot be started, the wait cursor
                ' is restored and the report stops before any cell is written.
                If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.XLS, strFormula) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not supXLSInicializaRelatorio(glfCdRelatorio, strFormula, True) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' Registers the event handler object with the XLS layer before any cells are
                ' printed.
                supXLSTratadorEventos(New clsXLSTrataEventos)

                '"TÍTULO" do relatório em XLS   ===========================
                strUF = glbGenericas.NomeCliente & " - " & CStr(strEstado.Value)

                ' The power suffix is added only for executive or legislative reports; otherwise
                ' the title has just client name and state.
                If glfIsExecutivo Then
                    strUF = strUF & " - Poder Executivo"
                ElseIf glfIsLegislativo Then
                    strUF = strUF & " - Poder Legislativo"
                End If
                strUF = UCase(strUF)

                ' Row pointer for the whole sheet; every print below uses it, and subXLSPulaLinha
                ' advances it.
                glfLinhaXLS = 1
                subXLSImprimeCelula(strUF, glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", glfLinhaXLS, 1, "E")
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("DEMONSTRATIVO DA DESPESA COM PESSOAL", glfLinhaXLS, 1, "E", , xlEstiloNegrito)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", glfLinhaXLS, 1, "E")
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' Period label built from the movement date's year. For a final month of 12 it
                ' runs from month 1 to month 12 of that year. Otherwise it starts the month after
                ' the final month in the previous year; for example, final month 4 gives month 5
                ' of the previous year through month 4.
                If glfDtMesFinal = 12 Then
                    strUF = Trim(funMesExtenso(1)) & "/" & Year(glbDtMovimento) & " a " & Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(glbDtMovimento)
                Else
                    strUF = Trim(funMesExtenso(glfDtMesFinal + 1)) & "/" & (Year(glbDtMovimento) - 1) & " a " & Trim(funMesExtenso(glfDtMesFinal)) & "/" & Year(glbDtMovimento)
                End If
                subXLSImprimeCelula(UCase(strUF), glfLinhaXLS, 1, "E")
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                subXLSPulaLinha(2, glfLinhaXLS)

                subXLSImprimeCelula("RGF - ANEXO I (LRF, art. 55, inciso I, alínea ""a"")", glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

                ' The units label follows the thousands checkbox.
                If glfChkMilharesValue = vbChecked Then
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 11, "D", glfFonteXLS)
                Else
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 11, "D", glfFonteXLS)
                End If
                subXLSPulaLinha(1, glfLinhaXLS)

                ' The gestora-unit line is printed for every unit code except 9999.
                If glfCdUG <> 9999 Then
                    subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
                    subXLSPulaLinha(1, glfLinhaXLS)
                End If

                ' Header block: "DESPESAS EXECUTADAS", the twelve-month caption and "LIQUIDADAS"
                ' span columns 4 onward. The two month rows below then fill columns 4 to 9.
                subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 4, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25, "C")
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11)
                subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 11, "0", 0, , xlBordaContinua)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("(Últimos 12 Meses)", glfLinhaXLS, 4, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 11)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' Borders the two caption rows just written (pointer minus 2 and minus 1) across
                ' columns 4 to 11.
                subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11, "12", , , xlBordaContinua)
                subXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 11, xlBordaContinua, , , "0", 0)

                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 10)
                subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 4, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
                subXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 10, xlBordaFinaContinua, , , "0", 0)
                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, xlBordaContinua, , , xlBordaContinua)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, xlBordaContinua, , , xlBordaContinua)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' First month row starts 11 months before the final month, so with final month 8
                ' its six columns show months 9 to 12 of the previous year and months 1 to 2. The
                ' blank cell one row above gets the header colour.
                dtInicioMes = VB6VariantMethods.DateAdd6("m", -11, VB6Methods.CDate6("01" & "/" & CStr(glfDtMesFinal) & "/" & CStr(Year(glbDtMovimento))))
                intColuna = 4
                ' glbInd is a shared loop counter, reused again when column widths are set.
                For glbInd = 1 To 6
                    subXLSImprimeCelula("", glfLinhaXLS - 1, intColuna, "C", glfFonteXLS, 0, , , xlAzulClaro25)
                    subXLSImprimeCelula(funMesExtenso(Month(dtInicioMes)) & "/" & Year(dtInicioMes), glfLinhaXLS, intColuna, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
                    intColuna = intColuna + 1
                    dtInicioMes = VB6VariantMethods.DateAdd6("M", 1, dtInicioMes)
                Next

                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, xlBordaContinua, , , xlBordaContinua)
                subXLSPulaLinha(1, glfLinhaXLS)

                ' Second month row starts 5 months before the final month, so with final month 8
                ' it shows months 3 to 8. Together the two rows cover the twelve months.
                dtInicioMes = VB6VariantMethods.DateAdd6("m", -5, VB6Methods.CDate6("01" & "/" & CStr(glfDtMesFinal) & "/" & CStr(Year(glbDtMovimento))))

                intColuna = 4
                For glbInd = 1 To 6
                    ' Adding six days to the first of a month stays in that month, so each label
                    ' names the month of dtInicioMes itself.
                    subXLSImprimeCelula(funMesExtenso(Month(VB6Support.DoubleToDate6(VB6Support.DateToDouble6(dtInicioMes) + 6))) & "/" & Year(dtInicioMes), glfLinhaXLS, intColuna, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
                    intColuna = intColuna + 1
                    dtInicioMes = VB6VariantMethods.DateAdd6("M", 1, dtInicioMes)
                Next

                ' The total column 10 spans the last three header rows. The not-processed column
                ' 11 spans four, and the description in columns 1 to 3 spans all six header rows
                ' starting at "DESPESAS EXECUTADAS".
                subXLSAgrupaCelulas(glfLinhaXLS - 2, 10, glfLinhaXLS, 10)
                subXLSImprimeCelula("TOTAL" & vbLf & "(ÚLTIMOS" & vbLf & "12 MESES)" & vbLf & "(a)", glfLinhaXLS - 2, 10, "C", glfFonteXLS - 1, xlEstiloNegrito, , , xlAzulClaro25, "C")
                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, xlBordaContinua, , , xlBordaContinua)
                subXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, "09", , , xlBordaContinua)

                subXLSAgrupaCelulas(glfLinhaXLS - 3, 11, glfLinhaXLS, 11)
                subXLSImprimeCelula("INSCRITAS EM" & vbLf & "RESTOS A PAGAR" & vbLf & "NÃO" & vbLf & "PROCESSADOS" & vbLf & "(b)", glfLinhaXLS - 3, 11, "C", glfFonteXLS - 1, xlEstiloNegrito, , , xlAzulClaro25, "C")
                subXLSAgrupaCelulas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3)
                subXLSImprimeCelula("DESPESA COM PESSOAL", glfLinhaXLS - 5, 1, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25, "C")
                subXLSPoeBordas(glfLinhaXLS - 5, 1, glfLinhaXLS, 3, "14")

                subXLSPulaLinha(1, glfLinhaXLS)
                ' After one more row, this borders the three rows above (the blank row and both
                ' month rows) in columns 4 to 10.
                subXLSPoeBordas(glfLinhaXLS - 3, 4, glfLinhaXLS - 1, 10, xlBordaFinaContinua)
                If idtipo = TipoPlanilhaEnu.padrao_2021 Then
                    subXLSPoeBordas(glfLinhaXLS - 4, 11, glfLinhaXLS - 4, 11, "08", , , "0")
                End If
            End If

            ' Loads periods and values before the report container is refilled. DeleteAll clears
            ' rows from any earlier run before snpRelatorio's fields and records are copied in.
            subCarregaAnosMeses()

            subCarregaValores()

            glfClsRelatorio.DeleteAll()
            glfClsRelatorio.LoadFieldsFromRecordset(snpRelatorio)
            glfClsRelatorio.LoadFromRecordset(snpRelatorio, False)

            ' Not-processed values are loaded only when the period ends in December, and this
            ' happens after snpRelatorio has been copied.
            If glfDtMesFinal = 12 Then
                subCarregaValoresNaoProcessados()
            End If

            ' MoveFirst is called only when the record count is nonzero.
            If snpRelatorio.RecordCount Then
                snpRelatorio.MoveFirst()
            End If

            ' Per-account filtering keys; they are changed for line II and must be restored before
            ' the per-account lines that follow it.
            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            glfClsRelatorio.FilterFields = "idTipo,cdConta"
            glfQuadroXLS = 3
            subTotalizaTipo(1, glfCdContaRevisao, enuContainerComparisonOperator.ctnListHasNot, True)
            subFiltroRelatorio(1, glfCdContaRevisao, enuContainerComparisonOperator.ctnListHasNot)

            curTotalAno = glfClsRelatorio.FilterSum("ValorAno")
            curTotalAnterior = glfClsRelatorio.FilterSum("ValorAnt")

            curTotalNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 10 - Despesas Brutas com Pessoal
            glfCodigoLinha = "10"

            ' Each line prints its monthly values, then the twelve-month total and the
            ' not-processed amount. The last argument here pairs with the third argument of
            ' subImprimeTituloDespesa: 1 for group lines and 2 for their sub-lines.
            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curTotalAno, curTotalAnterior, curTotalNaoProc, 1)

            subImprimeTituloDespesa("DESPESA BRUTA COM PESSOAL (I)", "E", 1)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "1,2")
            subFiltroRelatorio(1, "1,2")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 20 - Pessoal Ativo
            glfCodigoLinha = "20"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 1)
            subImprimeTituloDespesa("Pessoal Ativo", "E", 1)

            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "1")
            subFiltroRelatorio(1, "1")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 21 - Vencimentos, Vantagens e Outras Despesas Variáveis
            glfCodigoLinha = "21"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subImprimeTituloDespesa("Vencimentos, Vantagens e Outras Despesas Variáveis", "J", 2)
            subXLSPulaLinha(1, glfLinhaXLS)


            subTotalizaTipo(1, "2")
            subFiltroRelatorio(1, "2")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 22 - Obrigações Patronais
            glfCodigoLinha = "22"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subImprimeTituloDespesa("Obrigações Patronais", "J", 2)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "4,5")
            subFiltroRelatorio(1, "4,5")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 30 - Pessoal Inativo e Pensionistas
            glfCodigoLinha = "30"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 1)
            subImprimeTituloDespesa("Pessoal Inativo e Pensionistas", "E", 1)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "4")
            subFiltroRelatorio(1, "4")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 31 – Aposentadorias, Reserva e Reformas
            glfCodigoLinha = "31"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subImprimeTituloDespesa("Aposentadorias, Reserva e Reformas", "E", 2)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "5")
            subFiltroRelatorio(1, "5")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 32 – Pensões 
            glfCodigoLinha = "32"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subImprimeTituloDespesa("Pensões", "E", 2)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "7")
            subFiltroRelatorio(1, "7")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 40 - Outras despesas de pessoal decorrentes de contratos de terceirização ou de contratação de forma indireta (§ 1º do art. 18 da LRF)
            glfCodigoLinha = "40"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 1)
            subImprimeTituloDespesa("Outras despesas de pessoal decorrentes de contratos de terceirização ou de " & _
            "contratação de forma indireta (" & Chr(167) & " 1º do art. 18 da LRF)", "J", 1)
            subXLSAjustaLinha(glfLinhaXLS, 30)
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(1, "8")
            subFiltroRelatorio(1, "8")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 41 - Despesa com Pessoal não Executada Orçamentariamente
            glfCodigoLinha = "41"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 1)
            subImprimeTituloDespesa("Despesa com Pessoal não Executada Orçamentariamente", "E", 1)
            subXLSAjustaLinha(glfLinhaXLS, 30)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' Dropping cdConta from both filters makes the type-2 sums cover all accounts, giving
            ' the line II total.
            glfClsValores.FilterFields = "idTipo,nrMes,nrAno"          ' Não filtra por conta para pegar o somatorio de todas as contas
            glfClsRelatorio.FilterFields = "idTipo"
            subTotalizaTipo(2, , , True)
            subFiltroRelatorio(2)
            Dim curTotal1 As Decimal = glfClsRelatorio.FilterSum("Valor")

            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 50 - Despesas Não Computadas (II)(§ 1º do art. 19 da LRF)
            glfCodigoLinha = "50"

            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 1)

            ' From line II on, titles are written one row above the pointer and borders cover two
            ' sheet rows, so each line fills two rows with the pointer left on the second.
            subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS(II)(" & Chr(167) & " 1º do art. 19 da LRF)", glfLinhaXLS - 1, 1, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08")
            subXLSPulaLinha(1, glfLinhaXLS)

            curTotalPoderExecutivoLiquidadasDezembro = curValorAno                  'ultimas 12 meses
            curTotalPoderLegislativoLiquidadasDezembro = curValorAnt                'ficam guardados os totais das liquidadas dezembro pois serão subtraídos do total das ultimos 12 meses
            curValorNaoProcNaoComputado = curValorNaoProc
            glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
            glfClsRelatorio.FilterFields = "cdConta,idTipo"
            subTotalizaTipo(2, "1,2")
            subFiltroRelatorio(2, "1,2")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 60 - Indenizações por Demissão e Incentivos à Demissão Voluntária
            glfCodigoLinha = "60"
            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subXLSImprimeCelula("Indenizações por Demissão e Incentivos à Demissão Voluntária", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08", , , "0")
            ' Column 1 is narrowed to width 1 so sub-line titles written from column 2 start near
            ' the left edge.
            subXLSAjustaColuna(1, 1)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, "0")
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(2, "3")
            subFiltroRelatorio(2, "3")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 70 - Decorrentes de Decisão Judicial de período anterior ao da apuração 
            glfCodigoLinha = "70"
            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subXLSImprimeCelula("Decorrentes de Decisão Judicial de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSAjustaColuna(1, 1)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, "0")
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(2, "5")
            subFiltroRelatorio(2, "5")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 80 - Despesas de Exercícios Anteriores de período anterior ao da apuração
            glfCodigoLinha = "80"
            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subXLSImprimeCelula("Despesas de Exercícios Anteriores de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSAjustaColuna(1, 1)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, "0")
            subXLSPulaLinha(1, glfLinhaXLS)

            subTotalizaTipo(2, "4")
            subFiltroRelatorio(2, "4")
            curValorAno = glfClsRelatorio.FilterSum("ValorAno")
            curValorAnt = glfClsRelatorio.FilterSum("ValorAnt")

            curValorNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

            'Linha 90 - Inativos e Pensionistas com Recursos Vinculados
            glfCodigoLinha = "90"
            subImprimeXLSVlLiquidacoesMes()
            subImprimeValorLiqNaoProc(curValorAno, curValorAnt, curValorNaoProc, 2)
            subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSAjustaColuna(1, 1)
            subXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, "0")
            subXLSPulaLinha(1, glfLinhaXLS)

            curValorAnt = 0
            curValorAno = 0
            curValorNaoProc = 0

            ' Rewinds snpRelatorio when it has more than one record before the line III monthly
            ' totals are printed.
            If snpRelatorio.RecordCount > 1 Then
                snpRelatorio.MoveFirst()
            End If

            'Linha 100 - DESPESA LÍQUIDA COM PESSOAL (III) = (I - II)
            glfCodigoLinha = "100"

            subImprimeTotaisMes()
            subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL (III) = (I - II)", glfLinhaXLS - 1, 1, "E", glfFonteXLS - 1, , , , , "C", glfMascaraXLS, , , , glfCodigoLinha)

            ' Line III total. With type-1 sums 900 (year) and 300 (previous) and type-2 sums 50
            ' and 20, a non-December period prints (900+300−(50+20))/glfValor = 1130 when glfValor
            ' is 1. A December period uses the year figures only: 900−50 = 850.
            If glfDtMesFinal <> 12 Then
                subXLSImprimeCelula((curTotalAno + curTotalAnterior - (curTotalPoderExecutivoLiquidadasDezembro + curTotalPoderLegislativoLiquidadasDezembro)) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            Else
                subXLSImprimeCelula((curTotalAno - curTotalPoderExecutivoLiquidadasDezembro) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)       'total ultimos 12 meses
            End If
            subXLSAgrupaCelulas(glfLinhaXLS - 1, 10, glfLinhaXLS, 10)

            subXLSImprimeCelula((curTotalNaoProc - curValorNaoProcNaoComputado) / glfValor, glfLinhaXLS - 1, 11, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)                                           'valor nao processado
            subXLSAgrupaCelulas(glfLinhaXLS - 1, 11, glfLinhaXLS, 11)

            subXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, "08")
            subXLSPulaLinha(1, glfLinhaXLS)

            'Apuração limite legal
            Dim pExecutivo As Decimal = 0
            Dim pLegislativo As Decimal = 0
            Dim DespesasComPessoalValorApurado As Decimal = 0
            Dim DespesasComPessoalValorTotal As Decimal = 0

            ' These two parts are passed to funObterPercentualDespesaTotal. Their sum equals the
            ' total expense value printed further down in both the December and non-December
            ' cases.
            DespesasComPessoalValorApurado = curTotalAno - curTotalPoderExecutivoLiquidadasDezembro
            If glfDtMesFinal < 12 Then
                DespesasComPessoalValorTotal = (curTotalAnterior - curTotalPoderLegislativoLiquidadasDezembro) + (curTotalNaoProc - curValorNaoProcNaoComputado)
            Else
                DespesasComPessoalValorTotal = curTotalNaoProc - curValorNaoProcNaoComputado
            End If

            ' From here the sheet switches to the limit-apuration block.
            glfQuadroXLS = 4
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSPulaLinha(1, glfLinhaXLS)

            ''  REESCREVENDO A APURAÇÃO DO CUMPRIMENTO DO LIMITE DA DESPESA COM PESSOAL

            subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", glfLinhaXLS, 1, "C", glfFonteXLS - 1, xlEstiloNegrito, , , xlAzulClaro25)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula("VALOR", glfLinhaXLS, 7, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)

            ' From exercise 2020 the percentage header refers to the adjusted RCL.
            If glbExercicio >= 2020 Then
                subXLSImprimeCelula("% SOBRE A RCL AJUSTADA", glfLinhaXLS, 10, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
            Else
                subXLSImprimeCelula("% SOBRE A RCL", glfLinhaXLS, 10, "C", glfFonteXLS, xlEstiloNegrito, , , xlAzulClaro25)
            End If
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, "0", 0)
            subXLSPulaLinha(1, glfLinhaXLS)

            ''  Será usada a conta 100 para ter a RCL ajustada

            iGlbIdParagrafo = 100
            subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL (IV)", glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , , , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            ' The revenue cell below reads glfVlReceitaAno and glfVlReceitaAnt right after this
            ' call. Both were zeroed at the start, so the cell shows what this call stores there.
            CalculReceitaCorrenteLiquida()
            subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            ' Percentage column stays 0 on the revenue and deduction rows.
            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, "0", 0)    'tracinho sobre o % RECEITA CORRENTE LIQUIDA
            subXLSPulaLinha(1, glfLinhaXLS)

            ''  Será usada a conta 102 para ter as despesas federais e pegar o id para o Rodapé.
            ''  Caso não hajam transferencias de emendas constitucionais e não existam amarrações para outras contas enviar o id da conta 100

            subXLSImprimeCelula(glfLinhaTransferenciasObrigatoriasUniao, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , , , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula(glfVlTransfObrigEmendasIndividuais, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, "0", 0)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The emendas-de-bancada deduction row appears only for exercises after 2019.
            If glbExercicio > 2019 Then

                subXLSImprimeCelula(" (-) Transferências obrigatórias da União relativas às emendas de bancada (art. 166, " &
                                    Chr(167) & " 16 da CF) (VI)", glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , , , , , , funAtualizaParId(iGlbIdParagrafo))
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
                subXLSImprimeCelula(glfVlTransfObrigEmendasBancada, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
                subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
                subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, "0", 0)
                subXLSPulaLinha(1, glfLinhaXLS)

            End If


            ' glfVlRCL keeps the unadjusted current-year revenue. glfVlReceitaAno is then reduced
            ' by both transfers, so the adjusted row and the limit calculation below use the
            ' reduced figure. For example, 1000 − 30 − 20 = 950, printed as (950 +
            ' glfVlReceitaAnt)/glfValor.
            glfVlRCL = glfVlReceitaAno

            glfVlReceitaAno = glfVlReceitaAno - glfVlTransfObrigEmendasIndividuais
            glfVlReceitaAno = glfVlReceitaAno - glfVlTransfObrigEmendasBancada
            glfVlRCLAjustada = glfVlReceitaAno

            subXLSImprimeCelula(glfLinhaRCLAjustada, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , , , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08", , , "0")
            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 11, "0", 0)

            ' Taller row under the adjusted-RCL line when the sheet is generated for exercise 2020
            ' or later.
            If glfGeracaoRelatorio AndAlso glbExercicio >= 2020 Then
                supXLSAjustaLinha(glfLinhaXLS, 20)
            End If

            subXLSPulaLinha(1, glfLinhaXLS)
            ' Roman numerals in these titles shift by one from 2020 because of the extra deduction
            ' row.
            If glbExercicio >= 2020 Then
                strTitulo = "DESPESA TOTAL COM PESSOAL - DTP (VIII) = (IIIa + IIIb)"
            Else
                strTitulo = "DESPESA TOTAL COM PESSOAL - DTP (VII) = (IIIa + IIIb)"
            End If

            subXLSImprimeCelula(strTitulo, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , xlAzulClaro25, , , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)

            ' Total expense value equals line III plus the net not-processed amount. Using the
            ' figures above, a non-December period gives (900−50)+(300−20)+(100−10) = 1220, and
            ' December gives 850+90 = 940.
            If glfDtMesFinal <> 12 Then
                subXLSImprimeCelula(((curTotalAno - curTotalPoderExecutivoLiquidadasDezembro) + (curTotalAnterior - curTotalPoderLegislativoLiquidadasDezembro) + (curTotalNaoProc - curValorNaoProcNaoComputado)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , xlAzulClaro25, , glfMascaraXLS)
            Else
                subXLSImprimeCelula(((curTotalAno - curTotalPoderExecutivoLiquidadasDezembro) + (curTotalNaoProc - curValorNaoProcNaoComputado)) / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , xlAzulClaro25, , glfMascaraXLS)
            End If
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08")

            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            Dim percDespesaTotal As Decimal = funObterPercentualDespesaTotal(DespesasComPessoalValorApurado, DespesasComPessoalValorTotal)
            subXLSImprimeCelula(percDespesaTotal, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , xlAzulClaro25, "C", 3)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08")

            ' Picks the limit index rows for account 1: idPoder 1 for executive, 3 for
            ' legislative, and both otherwise.
            If glfIsExecutivo Then
                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 ORDER BY idPoder"
            ElseIf glfIsLegislativo Then
                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 ORDER BY idPoder"
            Else
                glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 ORDER BY idPoder"
            End If

            'Abre SnapShot  
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            ' Stores pcIndice per power; if several rows share an idPoder, the last one read wins.
            While Not glbSnapShot.EOF
                If glbSnapShot("idPoder").Value = 1 Then
                    pExecutivo = glbSnapShot("pcIndice").Value
                End If
                If glbSnapShot("idPoder").Value = 3 Then
                    pLegislativo = glbSnapShot("pcIndice").Value
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            Dim pTotal As Decimal = 0

            ' A consolidated report adds both indices. If none of the three flags is set, pTotal
            ' stays 0 and all limits come out 0.
            If glfIsExecutivo Then
                pTotal = pExecutivo
            ElseIf glfIsLegislativo Then
                pTotal = pLegislativo
            ElseIf glfIsConsolidado Then
                pTotal = pExecutivo + pLegislativo
            End If

            percDespesaTotal = 0

            ' Maximum limit value is the adjusted revenue times the index percentage. For example,
            ' 1,000,000 × 54 / 100 = 540,000. The guard leaves it 0 when either factor is zero.
            If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 And pTotal <> 0 Then
                percDespesaTotal = ((glfVlReceitaAno + glfVlReceitaAnt) * pTotal) / 100
            End If

            ' Rounded to two decimals after scaling by glfValor. percentualLimiteMaximo keeps the
            ' undiscounted index, because pTotal is overwritten with 95% of it for the prudential
            ' row.
            Dim valorLimiteMaximo As Decimal = modFuncoesGerais.funArredondarPerc(percDespesaTotal / glfValor, 2)
            Dim percentualLimiteMaximo As Decimal = pTotal

            If glbExercicio >= 2020 Then
                strTitulo = "LIMITE MÁXIMO (IX) (incisos I,II e III, art. 20 da LRF)"
            Else
                strTitulo = "LIMITE MÁXIMO (VIII) (incisos I,II e III, art. 20 da LRF)"
            End If

            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula(strTitulo, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula(valorLimiteMaximo, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSImprimeCelula(pTotal, glfLinhaXLS, 10, "D", 0, , , , , , 3)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08")
            subXLSPulaLinha(1, glfLinhaXLS)

            ' Prudential percentage is 95% of the index, for example 54 → 51.3. Its value is 0.95
            ' times the already rounded maximum, for example 540,000 → 513,000, rounded again.
            If glfIsExecutivo Then
                pTotal = (pExecutivo * 95) / 100
            ElseIf glfIsLegislativo Then
                pTotal = (pLegislativo * 95) / 100
            ElseIf glfIsConsolidado Then
                pTotal = ((pExecutivo + pLegislativo) * 95) / 100
            End If

            percDespesaTotal = modFuncoesGerais.funArredondarPerc(0.95 * valorLimiteMaximo, 2)

            If glbExercicio >= 2020 Then
                strTitulo = "LIMITE PRUDENCIAL (X) = (0,95 x IX) (parágrafo único do art. 22 da LRF)"
            Else
                strTitulo = "LIMITE PRUDENCIAL (IX) = (0,95 * VIII) (parágrafo único do art. 22 da LRF)"
            End If
            subXLSImprimeCelula(strTitulo, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula(percDespesaTotal, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSImprimeCelula(pTotal, glfLinhaXLS, 10, "D", 0, , , , , , 3)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08")
            subXLSPulaLinha(1, glfLinhaXLS)

            If glbExercicio >= 2020 Then
                strTitulo = "LIMITE DE ALERTA (XI) = (0,90 x IX) (inciso II do §1º do art. 59 da LRF)"
            Else
                strTitulo = "LIMITE DE ALERTA (X) = (0,90 * VIII) (inciso II do § 1º do art. 59 da LRF)"
            End If

            ' Alert value is 90% of the rounded maximum, for example 486,000. Its percentage comes
            ' from percentualLimiteMaximo, for example 48.6, since pTotal now holds the prudential
            ' figure.
            percDespesaTotal = modFuncoesGerais.funArredondarPerc(valorLimiteMaximo * 0.9, 2)

            subXLSImprimeCelula(strTitulo, glfLinhaXLS, 1, "E", glfFonteXLS - 1, , , , , "C", , , , , funAtualizaParId(iGlbIdParagrafo))
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            subXLSImprimeCelula(percDespesaTotal, glfLinhaXLS, 7, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 9)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
            subXLSImprimeCelula(percentualLimiteMaximo * 0.9, glfLinhaXLS, 10, "D", 0, , , , , , 3)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, "08")
            subXLSPulaLinha(1, glfLinhaXLS)

            ' The alert value and percentage are also stored in class-level fields after they are
            ' printed.
            glfDespesaComPessoalValorLimiteAlerta = percDespesaTotal
            glfDespesaComPessoalPercentualLimiteAlerta = percentualLimiteMaximo * 0.9

            subXLSPulaLinha(1, glfLinhaXLS)

            ' Columns 3 to 10 get width 11.2, then 10 and 11 are set to 12, so column 10 ends at
            ' 12.
            subXLSAjustaColuna(1, 1)
            If idtipo = TipoPlanilhaEnu.padrao_2021 Then
                subXLSAjustaColuna(2, 13)
            Else
                subXLSAjustaColuna(2, 12)
            End If
            For glbInd = 3 To 10
                subXLSAjustaColuna(glbInd, 11.2)
            Next
            subXLSAjustaColuna(10, 12)
            subXLSAjustaColuna(11, 12)

            ' The justification text comes before the footnote about not-processed payables and
            ' the "Nota:" label.
            ImprimeJustificativa()

            subXLSImprimeCelula("1.Nos demonstrativos elaborados no primeiro e no segundo quadrimestre de cada exercício, os valores de restos a pagar não processados incritos em 31 de dezembro do exercício anterior continuarão a ser informados nesse campo.", glfLinhaXLS, 1, "E", 7)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
            subXLSPulaLinha(1, glfLinhaXLS)

            subXLSImprimeCelula("Nota:", glfLinhaXLS, 1, "E", 7)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' Additional report information is printed for the same month range. When the call
            ' returns False, the fixed closing comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.XLS, VB6Methods.CDate6("01" & "/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio)),
                                        fugRetornaUltimoDiaMes(CDate("01" & "/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio))), glfLinhaXLS, 11) Then

                ImprimeComentarioFinal2011()


            End If
            ' Page setup uses the global margins, with the left margin increased by one.
            subXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)

            subXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            'finaliza o relatório

            'Exibe cursor padrao
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception is shown as a translated error in a message box, and the sub returns
            ' without rethrowing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
End Class
