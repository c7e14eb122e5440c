' Builds a spreadsheet report of credit operations for the fiscal year in glbExercicio and the
' month range glfDtMesInicial to glfDtMesFinal. ImprimeXLS_2017 first assembles a tag string for
' the page header and footer and passes it through fugPublicaTB and FugPublicarAssinantesRelatorio
' before the workbook is opened with it. After that it writes rows top to bottom through
' subImprimeValoresLinha and the subXLS helpers, all sharing the class row cursor locLinhaXLS. It
' saves the cursor at the start of each block so a border can later be drawn around the whole
' block. Labels and the data codes requested for each row depend on year thresholds at 2017, 2018,
' 2019, 2020 and 2022, so one method covers several layouts of the same report.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Partial Public Class clsSICONFI_RGF_ANEXO04

#Region " Imprime XLS "

    ''' <summary>
    ''' Writes the whole report in one pass. The order of the calls is the order of rows in the
    ''' sheet, because every helper writes at the current locLinhaXLS.
    ''' </summary>
    Public Sub ImprimeXLS_2017()
        ' Layout tags are appended to this string until it reaches supXLSInicializaRelatorio,
        ' which receives it once. Any header or footer change must therefore happen before that
        ' call.
        Dim glbUsaTSE As String = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:8>"
        ' Both class-level arrays are re-created with indices 0 to 2 on every run, so values left
        ' from an earlier report are cleared.
        ReDim locPercentual(2)
        ReDim locValor(2) '1- Limite Elaborado / 2- Limite para Alerta (90%)
        Dim lngInicioLinha As Integer

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Each date string starts on day 01 in day/month/year order. With glfDtMesInicial "01",
        ' glfDtMesFinal "04" and year 2019, the range starts at 01/01/2019, and the end date comes
        ' from fugRetornaUltimoDiaMes applied to 01/04/2019.
        Dim locDtInicial As Date = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
        Dim locDtFinal As Date = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

        ' The right-hand header carries page-number and date/time placeholders as written. The
        ' footer text comes from ObterInformacoesRodape when the report is built.
        glbUsaTSE = glbUsaTSE & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        glbUsaTSE = glbUsaTSE & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' The tag string is replaced by what fugPublicaTB returns for this year, period and unit,
        ' so later code must use the returned value and not the earlier one.
        glbUsaTSE = fugPublicaTB(glbUsaTSE, glbExercicio, 4, 4, 4, locDtInicial, locDtFinal, glfUG)

        ' If publishing the signatories fails, the method returns here and the workbook is never
        ' opened.
        If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfUG, enuTipoSaidaRelatorio.Excel_97__2003, glbUsaTSE) Then Exit Sub

        ' The report is only opened once the tag string is final. A failure here ends the method
        ' before any cell is written.
        If Not supXLSInicializaRelatorio(glfCdRelatorio, glbUsaTSE, True) Then Exit Sub

        ' The event handler is registered before the first cell is written, so it is in place for
        ' every row that follows.
        supXLSTratadorEventos(New clsXLSTrataEventos())

        subImprimeCabecalho2017()

        subImprimeTitulo2017("OPERAÇÕES DE CRÉDITO")

        ' Remembers the first data row of the credit-operations block so the double border at the
        ' end of the block can enclose all of its rows.
        lngInicioLinha = locLinhaXLS

        ' The third argument is a comma-separated list of data codes. A group row lists the union
        ' of its children's codes, so "22,23" here equals Interna "22" plus Externa "23".
        subImprimeValoresLinha(funPosicionaNivel("Mobiliária", 0), 1, "22,23")

        subImprimeValoresLinha(funPosicionaNivel("Interna", 1), 1, "22")

        subImprimeValoresLinha(funPosicionaNivel("Externa", 1), 1, "23")


        ' Contractual operations cover codes 26 to 30 for the internal items and 32 to 36 for the
        ' external items. Code 31 is not requested anywhere in this block.
        subImprimeValoresLinha(funPosicionaNivel("Contratual", 0), 1, "26,27,28,29,30,32,33,34,35,36")

        ' The number passed with each label follows the row hierarchy: 0 for top-level groups, 1
        ' for Interna/Externa and 2 for individual items.
        subImprimeValoresLinha(funPosicionaNivel("Interna", 1), 1, "26,27,28,29,30")

        subImprimeValoresLinha(funPosicionaNivel("Empréstimos", 2), 1, "26")

        subImprimeValoresLinha(funPosicionaNivel("Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro", 2), 1, "27")

        subImprimeValoresLinha(funPosicionaNivel("Antecipação de Receita pela Venda a Termo de Bens e Serviços", 2), 1, "28")

        subImprimeValoresLinha(funPosicionaNivel("Assunção, Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)", 2), 1, "29")

        ' Only the label of code 30 changes by year: up to 2017 it has no suffix, in 2018 it adds
        ' "(I)", and from 2019 a different wording with "(I)" is used. The superscript 1 points to
        ' the footnote printed near the end.
        If glbExercicio <= 2017 Then
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito previstas no art. 7º § 3º da RSF nº 43/2001" & funNumeroSobrescrito(1), 2), 1, "30")
        ElseIf glbExercicio <= 2018 Then
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito previstas no art. 7º § 3º da RSF nº 43/2001 " & funNumeroSobrescrito(1) & " (I)", 2), 1, "30")
        Else
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito não sujeitas ao limite para fins de contratação" & funNumeroSobrescrito(1) & " (I)", 2), 1, "30")
        End If

        subImprimeValoresLinha(funPosicionaNivel("Externa", 1), 1, "32,33,34,35,36")

        subImprimeValoresLinha(funPosicionaNivel("Empréstimos", 2), 1, "32")

        subImprimeValoresLinha(funPosicionaNivel("Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro", 2), 1, "33")

        subImprimeValoresLinha(funPosicionaNivel("Antecipação de Receita pela Venda a Termo de Bens e Serviços", 2), 1, "34")

        subImprimeValoresLinha(funPosicionaNivel("Assunção, Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)", 2), 1, "35")

        ' Mirrors the internal branch for code 36, using the "(II)" suffix from 2018 on.
        If glbExercicio <= 2017 Then
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito previstas no art. 7º § 3º da RSF nº 43/2001" & funNumeroSobrescrito(1), 2), 1, "36")
        ElseIf glbExercicio <= 2018 Then
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito previstas no art. 7º § 3º da RSF nº 43/2001 " & funNumeroSobrescrito(1) & " (II)", 2), 1, "36")
        Else
            subImprimeValoresLinha(funPosicionaNivel("Operações de crédito não sujeitas ao limite para fins de contratação" & funNumeroSobrescrito(1) & " (II)", 2), 1, "36")
        End If

        ' The total requests every leaf code of both groups, with group codes left out. Up to 2017
        ' it is labelled (I), and later (III), because (I) and (II) are then used by the two items
        ' above.
        If glbExercicio <= 2017 Then
            subImprimeValoresLinha(funPosicionaNivel("TOTAL (I)", 0), 1, "22,23,26,27,28,29,30,32,33,34,35,36", , , XL_ESTILO.BORDA_CELULA_Bold, enuIndiceCores.CINZA)
        Else
            subImprimeValoresLinha(funPosicionaNivel("TOTAL (III)", 0), 1, "22,23,26,27,28,29,30,32,33,34,35,36", , , XL_ESTILO.BORDA_CELULA_Bold, enuIndiceCores.CINZA)
        End If
        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

        ' Double outer border with continuous inner lines, from the saved start row to the row
        ' before the current cursor.
        supXLSPoeBordas(lngInicioLinha, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_DUPLA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

        subXLSPulaLinha(1, locLinhaXLS)

        ' The first two columns are merged for the section caption. Column 3 holds the value and
        ' column 4 the percentage.
        subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DOS LIMITES", locLinhaXLS, 1, "C", 8, XL_ESTILO.SOMENTE_SUPERIOR_Bold, "", enuIndiceCores.sem_cor, enuIndiceCores.CINZA, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

        subXLSImprimeCelula("VALOR", locLinhaXLS, 3, "C", 8, XL_ESTILO.BORDA_CELULA_Bold, "", enuIndiceCores.sem_cor, enuIndiceCores.CINZA, "C")

        ' From 2020 the header takes two rows. After moving down one row, columns 1–2 and column 3
        ' are merged across both rows, and "AJUSTADA" goes under the percentage heading.
        If glbExercicio >= 2020 Then
            subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 4, "C", 8, XL_ESTILO.BORDA_CELULA_Bold, "", enuIndiceCores.sem_cor, enuIndiceCores.CINZA, "")

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS - 1, 1, locLinhaXLS, 2)
            subXLSAgrupaCelulas(locLinhaXLS - 1, 3, locLinhaXLS, 3)
            subXLSImprimeCelula("AJUSTADA", locLinhaXLS, 4, "C", 8, XL_ESTILO.BORDA_CELULA_Bold, "", enuIndiceCores.sem_cor, enuIndiceCores.CINZA, "")
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_COM_SOMBRA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)
        Else
            subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 4, "C", 8, XL_ESTILO.BORDA_CELULA_Bold, "", enuIndiceCores.sem_cor, enuIndiceCores.CINZA, "")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_COM_SOMBRA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        ' The start row of the limit block is saved again. The double border drawn at the end of
        ' this block starts here and so also covers the RCL rows written just below.
        lngInicioLinha = locLinhaXLS
        If glbExercicio <= 2017 Then

            subImprimeValoresLinha(funPosicionaNivel("RECEITA CORRENTE LÍQUIDA - RCL", 0), 1, "46")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("OPERAÇÕES VEDADAS (II)", 0), 1, "47")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("TOTAL CONSIDERADO PARA FINS DA APURAÇÃO DO CUMPRIMENTO DO LIMITE (III)= (Ia + II)", 0), 1, "48")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

        ElseIf glbExercicio <= 2019 Then
            ''Inclusão do total da RCL com as emendas individuais e Recálculo dos totais dos demais limites
            subImprimeValoresLinha(funPosicionaNivel("RECEITA CORRENTE LÍQUIDA - RCL (IV)", 0), 1, "46")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("OPERAÇÕES VEDADAS (V)", 0), 1, "47")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("TOTAL CONSIDERADO PARA FINS DA APURAÇÃO DO CUMPRIMENTO DO LIMITE (VI)= (IIIa + V - Ia - IIa)", 0), 1, "48")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

        Else
            ''Inclusão do total da RCL com as emendas individuais e Recálculo dos totais dos demais limites
            subImprimeValoresLinha(funPosicionaNivel("RECEITA CORRENTE LÍQUIDA - RCL (IV)", 0), 1, "46")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            ' From 2020 two extra rows (deduction and adjusted RCL, codes 47 and 48) push
            ' prohibited operations to 49 and the total to 50. Every later code in this method is
            ' therefore two higher than in the earlier layout.
            subImprimeValoresLinha(funPosicionaNivel(" (-) Transferências obrigatórias da União relativas às emendas individuais (" & Chr(167) & "13, art. 166 da CF) (V)", 0), 1, "47")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (VI) = (IV - V)", 0), 1, "48")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("OPERAÇÕES VEDADAS (VII)", 0), 1, "49")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("TOTAL CONSIDERADO PARA FINS DA APURAÇÃO DO CUMPRIMENTO DO LIMITE (VIII)= (IIIa + VII - Ia - IIa)", 0), 1, "50")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)
        End If

        ' This threshold must match the one at the RCL block: through 2019 the limit rows read
        ' codes 49 to 52, and from 2020 the same rows read 51 to 54.
        If glbExercicio <= 2019 Then

            subImprimeValoresLinha(funPosicionaNivel("LIMITE GERAL DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO", 0), 1, "49")
            ' Continuation line of the label above. No code list is passed, so it appears as a
            ' second text line without values.
            subImprimeValoresLinha(funPosicionaNivel("INTERNAS E EXTERNAS", 0), 1)

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("LIMITE DE ALERTA (inciso III do §1º do art. 59 da LRF) - 90%", 0), 1, "50")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", 0), 1, "51")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO POR", 0), 1, "52")
            subImprimeValoresLinha(funPosicionaNivel("ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", 0), 1)

            ' Closes the limit block with a double border from the saved start row to the row
            ' before the cursor.
            supXLSPoeBordas(lngInicioLinha, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_DUPLA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subXLSPulaLinha(1, locLinhaXLS)

            lngInicioLinha = locLinhaXLS

            ' The remaining consolidated-debt rows get their own bordered block, starting at the
            ' row saved just before the title.
            subImprimeTitulo2017("OUTRAS OPERAÇÕES QUE INTEGRAM A DÍVIDA CONSOLIDADA")

            ' In this layout the installment group sums codes 63 to 65, and restructuring uses 66.
            subImprimeValoresLinha(funPosicionaNivel("Parcelamento de Dívidas", 0), 1, "63,64,65")
            subImprimeValoresLinha(funPosicionaNivel("Tributos", 1), 1, "63")
            subImprimeValoresLinha(funPosicionaNivel("Contribuições Previdenciárias", 1), 1, "64")
            subImprimeValoresLinha(funPosicionaNivel("FGTS", 1), 1, "65")
            subImprimeValoresLinha(funPosicionaNivel("Operações de Reestruturação e Recomposição do Principal de Dívidas", 0), 1, "66")

            supXLSPoeBordas(lngInicioLinha, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_DUPLA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

        Else
            subImprimeValoresLinha(funPosicionaNivel("LIMITE GERAL DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO", 0), 1, "51")
            subImprimeValoresLinha(funPosicionaNivel("INTERNAS E EXTERNAS", 0), 1)

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("LIMITE DE ALERTA (inciso III do §1º do art. 59 da LRF) - 90%", 0), 1, "52")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", 0), 1, "53")
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_CONTINUO, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_NENHUM, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subImprimeValoresLinha(funPosicionaNivel("LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL PARA AS OPERAÇÕES DE CRÉDITO POR", 0), 1, "54")
            subImprimeValoresLinha(funPosicionaNivel("ANTECIPAÇÃO DA RECEITA ORÇAMENTÁRIA", 0), 1)

            supXLSPoeBordas(lngInicioLinha, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_DUPLA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)

            subXLSPulaLinha(1, locLinhaXLS)

            lngInicioLinha = locLinhaXLS

            subImprimeTitulo2017("OUTRAS OPERAÇÕES QUE INTEGRAM A DÍVIDA CONSOLIDADA")

            ' From 2022 the installment group takes in a fourth child, code 68. The group's code
            ' list and the child rows must change together.
            If glbExercicio >= 2022 Then
                subImprimeValoresLinha(funPosicionaNivel("Parcelamento de Dívidas", 0), 1, "65,66,67,68")
            Else
                subImprimeValoresLinha(funPosicionaNivel("Parcelamento de Dívidas", 0), 1, "65,66,67")
            End If
            subImprimeValoresLinha(funPosicionaNivel("Tributos", 1), 1, "65")
            subImprimeValoresLinha(funPosicionaNivel("Contribuições Previdenciárias", 1), 1, "66")
            subImprimeValoresLinha(funPosicionaNivel("FGTS", 1), 1, "67")
            ' Code 68 means restructuring in 2020–2021 but "Demais Contribuições Sociais" from
            ' 2022, when restructuring moves to 69.
            If glbExercicio >= 2022 Then

                subImprimeValoresLinha(funPosicionaNivel("Demais Contribuições Sociais", 1), 1, "68")
                subImprimeValoresLinha(funPosicionaNivel("Operações de Reestruturação e Recomposição do Principal de Dívidas", 0), 1, "69")
            Else
                subImprimeValoresLinha(funPosicionaNivel("Operações de Reestruturação e Recomposição do Principal de Dívidas", 0), 1, "68")
            End If
            supXLSPoeBordas(lngInicioLinha, 1, locLinhaXLS - 1, 4, XL_BORDAEXTERNA.XL_BORDAEXTERNA_DUPLA, -4138, 0, XL_BORDAINTERNA.XL_BORDAINTERNA_CONTINUO, 0, 0, enuIndiceCores.sem_cor, enuIndiceCores.sem_cor)
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        ' Text for the footnote marked by funNumeroSobrescrito(1) in the item labels. It spans two
        ' rows, each merged across all four columns.
        subXLSImprimeCelula("1 Conforme Manual de Instrução de Pleitos - MIP STN/COPEM, essas operações podem ser contratadas mesmo que não haja margem disponível nos limites.", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.SEM_ESTILO, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula(" No entanto, uma vez contratadas, os fluxos de tais operações terão seus efeitos contabilizados para fins da contratação de outras operações de crédito.", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.SEM_ESTILO, "")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
        subXLSPulaLinha(1, locLinhaXLS)

        ' The same period is rebuilt here from the global month and year values.
        ' ImprimeComentarioFinal runs only when the additional-information call returns False, so
        ' the two never both print.
        If Not fugImprimeInformacaoAdicionalRelatorio(glfUG, glfCdRelatorio, enuTipoSaidaRelatorio.Excel_97__2003, VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), locLinhaXLS, 4) Then
            ImprimeComentarioFinal()
        End If

        ' Page margins and orientation are applied from the global settings before the report is
        ' finalized.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False)

        ' Restores the normal pointer. This line is reached only on the path that did not exit
        ' early.
        Screen6.MousePointer = MousePointerConstants.vbDefault


    End Sub

#End Region


End Class
