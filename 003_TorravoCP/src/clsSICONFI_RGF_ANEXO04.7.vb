' Builds the credit-operations statement of the fiscal management report annex in a spreadsheet.
' When glfGeracaoRelatorio is False, it instead collects the same cell values into the
' glfQuadroXLS container through subXLSImprimeCelula. A header routine resets the shared row
' cursor locLinhaXLS to 2 and lays out the title block. subImprimeValoresLinha then writes each
' data row below it, taking amounts from glfGarantiasConcedidas and scaling them by
' glfLocMilhares. funCalculaValorOperacao sums credit-operation movements from the database for a
' period, and CalculaReceitaCorrenteLiquida obtains net current revenue, recording comparison rows
' when no report is being generated.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RGF_ANEXO04
    ' Unidade Gestora
    'Periodicidade (Parametros)
    'Exibição em Milhares
    ' Box Milhares
    'Lista Localização Casa Milhares

    Private Sub subImprimeValoresLinha(parTitulo As String, parColunaTitulo As Int16, Optional parLinhaSomar As String = "", Optional parLinhaSubtrair As String = "", Optional parinTipoValor As enuValorPositivoNegativo = enuValorPositivoNegativo.vlPositivo, Optional parEstiloFonte As SULibrary.XL_ESTILO = XL_ESTILO.xlsNone, Optional parCorFundo As enuIndiceCores = enuIndiceCores.Branca)

        ' Writes the label at parColunaTitulo and merges it through column 2. locFonteXLS fills
        ' the font-size slot. Output goes through subXLSImprimeCelula, so in data-collection mode
        ' only the content and the column are kept.
        subXLSImprimeCelula(parTitulo, locLinhaXLS, parColunaTitulo, "E", locFonteXLS, parEstiloFonte, "", , parCorFundo, "", XL_FORMATO.xlsPadrao)
        subXLSAgrupaCelulas(locLinhaXLS, parColunaTitulo, locLinhaXLS, 2, 0, False)

        ' Amounts are written only when at least one line expression is given; a title-only row
        ' still advances the cursor at the end.
        If parLinhaSomar <> "" Or parLinhaSubtrair <> "" Then

            ' Period column: the value of the added lines for vlNoPeriodo is rounded to 2
            ' decimals, then the value of the subtracted lines is taken off unrounded. Example: a
            ' sum of 1500.456 rounds to 1500.46, minus 200 gives 1300.46; if glfLocMilhares were
            ' 1000 the cell would receive 1.30046 before the mask is applied.
            glfVlCalculo = funArredondarPerc(CDbl(funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", parLinhaSomar)), 2)
            glfVlCalculo -= funRetornaValorCalculado(glfGarantiasConcedidas, "vlNoPeriodo", parLinhaSubtrair)
            ' The sign is adjusted per parinTipoValor before scaling by glfLocMilhares; column 3
            ' holds the in-period amount.
            subXLSImprimeCelula(funAjustaValorPositivoNegativo(glfVlCalculo, parinTipoValor) / glfLocMilhares, locLinhaXLS, 3, "D", locFonteXLS, parEstiloFonte, "", , parCorFundo, "", locMascaraXLS)

            ' Same calculation on vlAtePeriodo, the cumulative figure, written to column 4.
            glfVlCalculo = funArredondarPerc(CDbl(funRetornaValorCalculado(glfGarantiasConcedidas, "vlAtePeriodo", parLinhaSomar)), 2)
            glfVlCalculo -= funRetornaValorCalculado(glfGarantiasConcedidas, "vlAtePeriodo", parLinhaSubtrair)
            subXLSImprimeCelula(funAjustaValorPositivoNegativo(glfVlCalculo, parinTipoValor) / glfLocMilhares, locLinhaXLS, 4, "D", locFonteXLS, parEstiloFonte, "", , parCorFundo, "", locMascaraXLS)

        End If
        ' Moves the shared row cursor down one row so the next call writes below this one.
        subXLSPulaLinha(1, locLinhaXLS)

    End Sub

    ''' <summary>
    ''' Prints the title block starting at row 2, then a four-row column header whose labels depend
    ''' on glfImprimeSemestral. It leaves locLinhaXLS on the first row after the header.
    ''' </summary>
    Private Sub subImprimeCabecalhoNovosTipos2010()

        ' Subrotina que imprime Cabeçalho do Relatório de Novos Tipos

        locLinhaXLS = 2
        ' Column widths: a wide label column, a one-unit spacer, and two value columns of 15.
        supXLSAjustaColuna(1, 61)
        supXLSAjustaColuna(2, 1)
        supXLSAjustaColuna(3, 15)
        supXLSAjustaColuna(4, 15)

        supXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Relatório de Gestão Fiscal", locLinhaXLS, 1, "C")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Demonstrativo das Operações de Crédito", locLinhaXLS, 1, "C", , XL_ESTILO.xlsBold)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinhaXLS, 1, "C")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        supXLSPulaLinha(1, locLinhaXLS)

        ' The period text always starts at month 1 and ends at the month in glfDtMesFinal, in the
        ' year of glbDtMovimento. For example, a final month of 8 gives the first month name, " a
        ' ", the eighth month name, " de " and the year.
        supXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(glbDtMovimento), locLinhaXLS, 1, "C")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)

        supXLSPulaLinha(2, locLinhaXLS)

        supXLSImprimeCelula("RGF - ANEXO IV(LRF, art. 55, inciso I, alínea 'd' e inciso III alínea 'c')", locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, , False)

        ' The unit label in column 4 follows glfMilhares, the same flag that governs the scaling
        ' of the printed values.
        If glfMilhares Then
            supXLSImprimeCelula("R$ Milhares", locLinhaXLS, 4, "D")
        Else
            supXLSImprimeCelula("R$ 1,00", locLinhaXLS, 4, "D")
        End If

        supXLSPulaLinha(1, locLinhaXLS)

        ' The unit line appears only when glfUG is not 9999; the same test drops the unit filter
        ' in funCalculaValorOperacao.
        If Val(glfUG) <> 9999 Then
            supXLSImprimeCelula("Unidade Gestora: " & glfDSUnidadeGestora, locLinhaXLS, 1, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)
            supXLSPulaLinha(1, locLinhaXLS)
        End If


        ' The row caption spans four rows in columns 1-2, while the value caption spans columns
        ' 3-4 on the first row only.
        supXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 3, 2)
        supXLSImprimeCelula("VALOR REALIZADO", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cinza, "S", XL_FORMATO.xlsPadrao)
        supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)

        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 4, 8, -4138, 0, 1, -4138, 0, 0, 0)
        supXLSPulaLinha(1, locLinhaXLS)
        ' Semestral labels occupy one cell merged over three rows. Quadrimestral labels take two
        ' text rows plus an empty shaded third row, so the fill covers the whole block.
        If glfImprimeSemestral Then
            supXLSImprimeCelula("No Semestre", locLinhaXLS + 1, 3, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS + 2, 3)

        Else
            supXLSImprimeCelula("No Quadrimestre", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSImprimeCelula("de Referência", locLinhaXLS + 1, 3, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSImprimeCelula(Nothing, locLinhaXLS + 2, 3, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)

        End If
        If glfImprimeSemestral Then
            supXLSImprimeCelula("Até o Semestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS + 2, 4)

        Else
            supXLSImprimeCelula("Até o Quadrimestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSImprimeCelula("Referência (a)", locLinhaXLS + 1, 4, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
            supXLSImprimeCelula(Nothing, locLinhaXLS + 2, 4, "C", 8, , , , enuIndiceCores.Cinza, "C", XL_FORMATO.xlsPadrao)
        End If

        ' After the three sub-header rows the cursor is four rows past the header start, so the
        ' border range locLinhaXLS-4 to locLinhaXLS-1 covers exactly the header block.
        supXLSPulaLinha(3, locLinhaXLS)
        supXLSPoeBordas(locLinhaXLS - 4, 1, locLinhaXLS - 1, 4, 15, -4138, 0, 1, -4138, 0, 0, 0)

    End Sub 'Relatório novos tipos

    ''' <summary>
    ''' Variant of the title block with the same column widths but upper-case, left-aligned titles;
    ''' it prints no column header rows.
    ''' </summary>
    Private Sub subImprimeCabecalho2017()

        ' Subrotina que imprime Cabeçalho do Relatório de Novos Tipos

        locLinhaXLS = 2
        supXLSAjustaColuna(1, 61)
        supXLSAjustaColuna(2, 1)
        supXLSAjustaColuna(3, 15)
        supXLSAjustaColuna(4, 15)
        supXLSImprimeCelula(UCase(glbGenericas.NomeCliente & " - " & glbUFPrefeitura), locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3,)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3,)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("DEMONSTRATIVO DAS OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "E", , XL_ESTILO.xlsBold)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3,)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3,)

        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula(UCase(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(glbDtMovimento)), locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3,)
        supXLSPulaLinha(2, locLinhaXLS)

        supXLSImprimeCelula("RGF - ANEXO 4 (LRF, art. 55, inciso I, alínea ""d"" e inciso III alínea ""c"")", locLinhaXLS, 1, "E")
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2,)

        If glfMilhares Then
            supXLSImprimeCelula("R$ Milhares", locLinhaXLS, 4, "D")
        Else
            supXLSImprimeCelula("R$ 1,00", locLinhaXLS, 4, "D")
        End If

        supXLSPulaLinha(1, locLinhaXLS)

        If Val(glfUG) <> 9999 Then
            supXLSImprimeCelula("Unidade Gestora: " & glfDSUnidadeGestora, locLinhaXLS, 1, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , False)
            supXLSPulaLinha(1, locLinhaXLS)
        End If

    End Sub 'Relatório novos tipos

    ''' <summary>
    ''' Returns the net credit-operation amount: type 465 movements add and the others are negated,
    ''' so 465 totalling 1000 and 464 totalling 300 gives 700. The level filter uses levels 14 and
    ''' 15 when parLinhaOperacoesCredito is True. Otherwise it inserts parNivel verbatim, so
    ''' parNivel must be a parenthesised list such as (3,4).
    ''' </summary>
    Private Function funCalculaValorOperacao(parNivel As String, Optional parAteQuadrimestre As Boolean = False, Optional parLinhaOperacoesCredito As Boolean = False) As Decimal
        Dim objRSDividaConsol As DAORecordset

        Dim locDtMesInicial As Int16
        Dim locDtMesFinal As Int16

        locDtMesInicial = glfDtMesInicial
        locDtMesFinal = glfDtMesFinal

        '-----------------------------------
        'Contabiliza Operações de Crédito I
        '-----------------------------------

        glbSQL = " SELECT SUM(CASE WHEN Movimento.cdTipoMovimento = 465 then Movimento.vlMovimento ELSE Movimento.vlMovimento * -1 END)  As Valor"
        glbSQL = glbSQL & " from RelLRFGestaoFiscalLCP, Movimento, RelLRFDividaConsol"

        If parLinhaOperacoesCredito Then
            glbSQL = glbSQL & " Where RelLRFDividaConsol.idNivel in (14,15) "
        Else
            glbSQL = glbSQL & " Where RelLRFDividaConsol.idNivel IN " & parNivel

        End If
        glbSQL = glbSQL & " AND RelLRFDividaConsol.idTipo = 1"
        glbSQL = glbSQL & " AND RelLRFDividaConsol.idPoder = 1 "
        glbSQL = glbSQL & " AND RelLRFDividaConsol.cdContaContabil = Movimento.cdContaContabil"
        glbSQL = glbSQL & " AND Movimento.idLancamento = RelLRFGestaoFiscalLCP.idLancamento"

        ' The period runs from glfDtMesInicial to glfDtMesFinal, or from month 1 when
        ' parAteQuadrimestre is True, always within the year of glbDtMovimento.
        If Not parAteQuadrimestre Then
            glbSQL = glbSQL & " AND Month(Movimento.dtMovimento) >= " & Val(locDtMesInicial) & " AND Month(Movimento.dtMovimento) <= " & Val(locDtMesFinal)

        Else
            glbSQL = glbSQL & " AND Month(Movimento.dtMovimento) >= 1 AND Month(Movimento.dtMovimento) <= " & Val(locDtMesFinal)

        End If

        glbSQL = glbSQL & " AND Year ( Movimento.dtMovimento) = " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND Movimento.cdTipoMovimento IN(464,465)"

        glbSQL = glbSQL & " AND Movimento.cdHistoricoSistema in (464,465,466, 467)"

        ' A glfUG of 9999 leaves out the unit filter, so movements of every unit are summed.
        If Val(glfUG) <> 9999 Then
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfUG)
        End If
        ' When this branch is skipped, the function ends without assignment and returns the
        ' Decimal default of zero. A NULL sum, when no rows match, also yields zero.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, objRSDividaConsol)) = 0 Then

            funCalculaValorOperacao = If(IsNull(objRSDividaConsol!Valor.Value), 0, objRSDividaConsol!Valor.Value)

            objRSDividaConsol.Close()
        End If

    End Function

    ''' <summary>
    ''' Indents text by three spaces per level, using parNivel + 1 levels: parNivel 2 gives nine
    ''' spaces before the trimmed text. Because parNivel is ByRef, the caller's variable is
    ''' increased by one. Zero or negative levels give no indentation and leave it unchanged.
    ''' </summary>
    Private Function funPosicionaNivel(parTexto As String, Optional ByRef parNivel As Int16 = 0) As String

        Dim locTextoNormal As String
        Dim locConta As Int16


        locTextoNormal = ""
        If parNivel > 0 Then
            parNivel = parNivel + 1
            For locConta = 1 To parNivel
                locTextoNormal = locTextoNormal & "   "
            Next
        End If

        locTextoNormal = locTextoNormal & Trim(parTexto)

        funPosicionaNivel = locTextoNormal

    End Function


    ''' <summary>
    ''' Obtains net current revenue into locVlReceitaAno. From 2020 it reuses the RREO annex 3
    ''' report generator; before that it calculates from accounts and movements. When
    ''' glfGeracaoRelatorio is False, each branch runs the calculation twice, first with the last
    ''' flag True and then False, recording an "RF" row and then a "SICONFI" row for comparison.
    ''' </summary>
    Private Sub CalculaReceitaCorrenteLiquida()
        Dim clsRREOAnexo03 As New clsSICONFI_RREO_ANEXO03

        If glbExercicio > 2019 Then

            subMontaContainer_RREO_Anexo03()

            subInicializaContainerDivergenciaRCL()

            Dim UGsRPPS As String = funRetornaUGsRPPS()

            ' This first pass runs only when no report is being generated, and its result is
            ' stored as the "RF" row.
            If Not glfGeracaoRelatorio Then
                '***Calculo da RCL feita diretamente usando a subrotina do RREO.
                clsRREOAnexo03.GerarRelatorio_2018(539, 9999, "CONSOLIDADO", glfDtMesFinal, 0, "", UGsRPPS, "", 0, True,
                                                   clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, clsDivergenciasRCL)
                locVlReceitaAno = clsRREOAnexo03.ObterValorReceitaAteBimestre
                clsDivergenciasRCL.Insert()
                clsDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
                clsDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF04"
                clsDivergenciasRCL.FieldByName("Valor1").Value = locVlReceitaAno + locVlReceitaAnt
                clsDivergenciasRCL.FieldByName("Valor2").Value = 0
                clsDivergenciasRCL.FieldByName("Valor3").Value = 0
                clsDivergenciasRCL.FieldByName("Valor4").Value = 0


            End If
            ' The main pass passes glfGeracaoRelatorio as the flag. It also supplies the
            ' individual-amendment transfer total kept in glfVlTransfObrigEmendasIndividuais.
            clsRREOAnexo03.GerarRelatorio_2018(539, 9999, "CONSOLIDADO", glfDtMesFinal, 0, "", UGsRPPS, "", 0, glfGeracaoRelatorio, clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, clsDivergenciasRCL)
            locVlReceitaAno = clsRREOAnexo03.ObterValorReceitaAteBimestre
            glfVlTransfObrigEmendasIndividuais = clsRREOAnexo03.ObterTotalEmendasIndividual


            If Not glfGeracaoRelatorio Then
                clsDivergenciasRCL.Insert()
                clsDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
                clsDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF04"
                clsDivergenciasRCL.FieldByName("Valor1").Value = locVlReceitaAno + locVlReceitaAnt
                clsDivergenciasRCL.FieldByName("Valor2").Value = 0
                clsDivergenciasRCL.FieldByName("Valor3").Value = 0
                clsDivergenciasRCL.FieldByName("Valor4").Value = 0
            End If


        Else
            'Antes de 2020

            If Not glfGeracaoRelatorio Then
                '***Calculo da RCL via Plano Contas e Movimento
                subCalculaRCL_RGFAnexo04(9999, glfDtMesInicial, glfDtMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, True)
                ' Earlier years write to glfDivergenciasRCL rather than clsDivergenciasRCL and
                ' fill only two value fields, dividing the revenue sum by locValor1.
                glfDivergenciasRCL.Insert()
                glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
                glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF04"
                glfDivergenciasRCL.FieldByName("Valor1").Value = (locVlReceitaAno + locVlReceitaAnt) / locValor1
                glfDivergenciasRCL.FieldByName("Valor2").Value = 0

            End If
            subCalculaRCL_RGFAnexo04(9999, glfDtMesInicial, glfDtMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, glfGeracaoRelatorio)
            If Not glfGeracaoRelatorio Then
                glfDivergenciasRCL.Insert()
                glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
                glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF04"
                glfDivergenciasRCL.FieldByName("Valor1").Value = (locVlReceitaAno + locVlReceitaAnt) / locValor1
                glfDivergenciasRCL.FieldByName("Valor2").Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes each cell to the spreadsheet when glfGeracaoRelatorio is True, or into glfQuadroXLS
    ''' keyed by column and paridRegistro when it is False. Formatting arguments matter only in the
    ''' first case, which lets the same layout code both print and collect values.
    ''' </summary>
    Private Sub subXLSImprimeCelula(parConteudo As Object, parLinha As Integer, parColuna As Int16, Optional parAlinhamento As String = "", Optional parTamFonte As Int16 = 0, Optional parEstiloFonte As SULibrary.XL_ESTILO = XL_ESTILO.xlsNone, Optional parNomeFonte As String = "", Optional parCorFonte As enuIndiceCores = 0, Optional parCorFundo As enuIndiceCores = 0, Optional parAlinhaVertical As String = "", Optional parFormato As XL_FORMATO = XL_FORMATO.xlsPadrao, Optional parFormatoPersonalizado As String = "", Optional parRetornoAutomatico As Boolean = False, Optional parRecuo As Int16 = 0, Optional paridRegistro As String = "")
        If glfGeracaoRelatorio Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else

            subInsereContainer(glfQuadroXLS, parConteudo, parColuna, paridRegistro)

        End If


    End Sub

End Class
