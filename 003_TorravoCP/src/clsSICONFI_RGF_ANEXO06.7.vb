' Builds, inside a partial class, two blocks of a spreadsheet report: credit operations measured
' against the adjusted net current revenue (RCL), and the RCL block itself. Each routine writes
' cells at the shared row cursor Me.locLinhaXLS, advances it with subXLSPulaLinha and borders the
' row just written, so blocks appear in the order the routines are called. The credit-operation
' routines read instance fields for the adjusted RCL, the divisor locValor and the mask, and take
' their line values from a container filled through clsSICONFI_RGF_ANEXO04.
' ImprimeReceitaCorrenteLiquida gets the RCL through clsSICONFI_RREO_ANEXO03 and sets either
' glfValorRCL or locValorRCLAjustada, printing only outside divergence mode.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

Imports SULibrary
Imports SULibrary.modSUEXCEL

Partial Public Class clsSICONFI_RGF_ANEXO06


#Region " Constantes e Variaveis "

#End Region

#Region " Imprime Linha em Operações de Crédito "

    ''' <summary>
    ''' Appends the credit-operations table using annex 04 data for glfDtMesInicial to
    ''' glfDtMesFinal, with parSICONFI passed straight to the loader. The percent column and both
    ''' limit rows depend on locValorRCLAjustadaLimiteEndividamento already holding its value: when
    ''' it is zero the percent cells show "-" and both limit amounts print as zero.
    ''' </summary>
    Public Sub ImprimeOperacoesCredito_2020(Optional ByVal parSICONFI As Boolean = False)

        Dim lclsContainerDados As New SULibrary.clsContainer

        ' Index 1 holds the internal/external limit percentage and index 2 the
        ' revenue-anticipation one; each is read once from FunRetornaPercentual and reused in its
        ' limit row further down.
        Dim larrVlsPercentuais(2) As Decimal

        Dim lclsContainerAnexo As New clsSICONFI_RGF_ANEXO04

        ' Copies the annex 04 result into a local container; every line sum below reads from it,
        ' so it is loaded before any row is written.
        lclsContainerDados.LoadFromContainer(lclsContainerAnexo.funCarregaDados_2018(9999, Me.glfDtMesInicial, Me.glfDtMesFinal, parSICONFI), "", False)


        '       TÍTULO DA TABELA

        Call subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", Me.locLinhaXLS, 1, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("VALOR", Me.locLinhaXLS, 2, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("% SOBRE A RCL AJUSTADA", Me.locLinhaXLS, 3, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")

        ' Advances the shared row cursor; the border call that follows targets locLinhaXLS - 1,
        ' the row just written, and this pattern repeats after each row.
        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 12, 0, 0, 1, 0, 0, 0, 0)


        ' OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS 

        Call subXLSImprimeCelula("Operações de Crédito Internas e Externas", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "90")

        ' Sums the cumulative column vlAtePeriodo over the listed annex 04 line numbers through
        ' funRetornaValorCalculado; the total is the debt amount compared with the adjusted RCL.
        Me.locVlCalculo1 = modFuncoes.funRetornaValorCalculado(lclsContainerDados, "vlAtePeriodo", "22,23,26,27,28,29,30,32,33,34,35,36")

        ' Amounts are divided by locValor before printing so they appear in the report's unit and
        ' use locMascaraXLS; e.g. 50,000 with locValor 1,000 prints 50.
        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        larrVlsPercentuais(1) = Me.FunRetornaPercentual(6)

        ' Guards the division: with adjusted RCL 1,000,000 and credit operations 50,000 the cell
        ' shows 50,000 / 1,000,000 * 100 = 5 with three decimals; a zero RCL prints "-" as text
        ' instead.
        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 Then
            Call subXLSImprimeCelula(Me.locVlCalculo1 / Me.locValorRCLAjustadaLimiteEndividamento * 100, Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")
        Else
            Call subXLSImprimeCelula("-", Me.locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", XL_FORMATO.FORMATO_Caracter, "", False, 0, "")
        End If

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' % LIMITE DEFINIDO PELO SENADO FEDERAL PARA OPEARAÇÕES DE CRÉDITO INTERNA E EXTERNA

        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

        Call subXLSImprimeCelula("Crédito Externas e Internas", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "110")

        ' Reset so that a zero RCL or zero percentage prints a limit of 0 instead of the
        ' credit-operations total still held from the row above.
        Me.locVlCalculo1 = 0

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 _
            AndAlso larrVlsPercentuais(1) <> 0 Then
            ' Limit amount is RCL times the percentage over 100; e.g. RCL 1,000,000 and 16 gives
            ' 160,000, printed as 160 with locValor 1,000.
            Me.locVlCalculo1 = (Me.locValorRCLAjustadaLimiteEndividamento * larrVlsPercentuais(1)) / 100
        End If

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        ' Column 3 shows the percentage itself rather than a ratio, so it prints even when the RCL
        ' is zero.
        Call subXLSImprimeCelula(larrVlsPercentuais(1), Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA

        Call subXLSImprimeCelula("Operações de Crédito por Antecipação da Receita", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "100")

        Me.locVlCalculo1 = modFuncoes.funRetornaValorCalculado(lclsContainerDados, "vlNoPeriodo", "53")

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        ' Second limit percentage, kept in index 2 for the revenue-anticipation limit row below.
        larrVlsPercentuais(2) = Me.FunRetornaPercentual(7)

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 Then
            Call subXLSImprimeCelula(Me.locVlCalculo1 / Me.locValorRCLAjustadaLimiteEndividamento * 100, Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")
        Else
            Call subXLSImprimeCelula("-", Me.locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", XL_FORMATO.FORMATO_Caracter, "", False, 0, "")
        End If

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' % LIMITE DEFINIDO PELO SENADO FEDERAL PARA OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA

        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

        Call subXLSImprimeCelula("Crédito por Antecipação da Receita", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "120")

        ' Same reset as before, now feeding the revenue-anticipation limit.
        Me.locVlCalculo1 = 0

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 _
            AndAlso larrVlsPercentuais(2) <> 0 Then
            Me.locVlCalculo1 = (Me.locValorRCLAjustadaLimiteEndividamento * larrVlsPercentuais(2)) / 100
        End If

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        Call subXLSImprimeCelula(larrVlsPercentuais(2), Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        ' BORDA_Inferior on the final row closes the table, unlike the borders of the inner rows.
        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, XL_BORDAEXTERNA.BORDA_Inferior, 0, 0, 1, 0, 0, 0, 0)


        ' Drops the local container reference once every row has been written.
        lclsContainerDados = Nothing

    End Sub

    ''' <summary>
    ''' Same layout, line lists, percentages and zero guards as ImprimeOperacoesCredito_2020; only
    ''' the data comes from FunCarregaDados_2022, so a change to one routine's rows has to be
    ''' repeated in the other to keep them alike.
    ''' </summary>
    Public Sub ImprimeOperacoesCredito_2022(Optional ByVal parSICONFI As Boolean = False)

        Dim lclsContainerDados As New SULibrary.clsContainer

        Dim larrVlsPercentuais(2) As Decimal

        Dim lclsContainerAnexo As New clsSICONFI_RGF_ANEXO04

        lclsContainerDados.LoadFromContainer(lclsContainerAnexo.FunCarregaDados_2022(9999, Me.glfDtMesInicial, Me.glfDtMesFinal, parSICONFI), "", False)


        '       TÍTULO DA TABELA

        Call subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", Me.locLinhaXLS, 1, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("VALOR", Me.locLinhaXLS, 2, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("% SOBRE A RCL AJUSTADA", Me.locLinhaXLS, 3, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 12, 0, 0, 1, 0, 0, 0, 0)


        ' OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS 

        Call subXLSImprimeCelula("Operações de Crédito Internas e Externas", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "90")

        ' Same line list and cumulative column as the 2020 routine.
        Me.locVlCalculo1 = modFuncoes.funRetornaValorCalculado(lclsContainerDados, "vlAtePeriodo", "22,23,26,27,28,29,30,32,33,34,35,36")

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        larrVlsPercentuais(1) = Me.FunRetornaPercentual(6)

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 Then
            Call subXLSImprimeCelula(Me.locVlCalculo1 / Me.locValorRCLAjustadaLimiteEndividamento * 100, Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")
        Else
            Call subXLSImprimeCelula("-", Me.locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", XL_FORMATO.FORMATO_Caracter, "", False, 0, "")
        End If

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' % LIMITE DEFINIDO PELO SENADO FEDERAL PARA OPEARAÇÕES DE CRÉDITO INTERNA E EXTERNA

        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

        Call subXLSImprimeCelula("Crédito Externas e Internas", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "110")

        Me.locVlCalculo1 = 0

        ' Both factors must be non-zero for a limit amount; otherwise the 0 set just above is
        ' printed.
        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 _
            AndAlso larrVlsPercentuais(1) <> 0 Then
            Me.locVlCalculo1 = (Me.locValorRCLAjustadaLimiteEndividamento * larrVlsPercentuais(1)) / 100
        End If

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        Call subXLSImprimeCelula(larrVlsPercentuais(1), Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA

        Call subXLSImprimeCelula("Operações de Crédito por Antecipação da Receita", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "100")

        Me.locVlCalculo1 = modFuncoes.funRetornaValorCalculado(lclsContainerDados, "vlNoPeriodo", "53")

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        larrVlsPercentuais(2) = Me.FunRetornaPercentual(7)

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 Then
            Call subXLSImprimeCelula(Me.locVlCalculo1 / Me.locValorRCLAjustadaLimiteEndividamento * 100, Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")
        Else
            Call subXLSImprimeCelula("-", Me.locLinhaXLS, 3, "C", 8, 0, "", 0, 0, "", XL_FORMATO.FORMATO_Caracter, "", False, 0, "")
        End If

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)


        ' % LIMITE DEFINIDO PELO SENADO FEDERAL PARA OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DA RECEITA

        Call subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

        Call subXLSImprimeCelula("Crédito por Antecipação da Receita", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "120")

        Me.locVlCalculo1 = 0

        If Me.locValorRCLAjustadaLimiteEndividamento <> 0 _
            AndAlso larrVlsPercentuais(2) <> 0 Then
            Me.locVlCalculo1 = (Me.locValorRCLAjustadaLimiteEndividamento * larrVlsPercentuais(2)) / 100
        End If

        Call subXLSImprimeCelula((Me.locVlCalculo1 / Me.locValor), Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

        Call subXLSImprimeCelula(larrVlsPercentuais(2), Me.locLinhaXLS, 3, "D", 8, 0, "", 0, 0, "", 3, "", False, 0, "")

        Call subXLSPulaLinha(1, Me.locLinhaXLS)

        ' Bottom border closes the table before the local container is released.
        Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, XL_BORDAEXTERNA.BORDA_Inferior, 0, 0, 1, 0, 0, 0, 0)


        lclsContainerDados = Nothing

    End Sub

#End Region

#Region " Imprime Linha em Receita Corrente Líquida"

    ''' <summary>
    ''' Computes the RCL through the RREO annex 03 generator, then either stores it in glfValorRCL
    ''' or sets the adjusted value and prints the RCL block. parGeraRelatorio is passed to the
    ''' generator, and parVlNatureza172138 is subtracted only when parDivergenciaRCL is True.
    ''' </summary>
    Private Sub ImprimeReceitaCorrenteLiquida(Optional ByVal parGeraRelatorio As Boolean = True, Optional ByVal parDivergenciaRCL As Boolean = False, Optional ByVal parVlNatureza172138 As Decimal = 0)

        Dim lclsBalancete As New clsSICONFI_RREO_ANEXO03

        Dim locVlRCLBruta As Decimal = 0

        Dim locUGsVinRPPS As String = ""


        ' The revenue, deduction and divergence containers are prepared first because the
        ' generator receives and fills them through the fields passed below.
        Call subMontaContainer_RREO_Anexo03()

        Call subInicializaContainerDivergenciaRCL()

        ' An empty result of funRetornaUGsRPPS is replaced by "0" so the generator never receives
        ' an empty list.
        locUGsVinRPPS = modFuncoesGerais.funRetornaUGsRPPS()

        If Len(locUGsVinRPPS) <= 0 Then

            locUGsVinRPPS = "0"

        End If

        ' Exercises up to 2017 use GerarRelatorio and later ones GerarRelatorio_2018, with the
        ' same arguments, including "CONSOLIDADO" and the final month date.
        If glbExercicio <= 2017 Then

            Call lclsBalancete.GerarRelatorio(539, 9999, "CONSOLIDADO", Me.glfDtMesFinal, 0, "", locUGsVinRPPS, "", 0,
                                              parGeraRelatorio, Me.clsRREOAnexo03_Receitas, Me.clsRREOAnexo03_Deducoes, Me.clsDivergenciasRCL)

        Else

            Call lclsBalancete.GerarRelatorio_2018(539, 9999, "CONSOLIDADO", Me.glfDtMesFinal, 0, "", locUGsVinRPPS, "", 0,
                                              parGeraRelatorio, Me.clsRREOAnexo03_Receitas, Me.clsRREOAnexo03_Deducoes, Me.clsDivergenciasRCL)

        End If

        ' The generator's cumulative revenue is the gross RCL that both modes start from.
        locVlRCLBruta = lclsBalancete.ObterValorReceitaAteBimestre

        ' Divergence mode sets glfValorRCL to gross minus parVlNatureza172138; otherwise
        ' locValorRCLAjustada becomes gross minus locValorTransfObrigEmendasIndividuais, e.g.
        ' 1,000,000 - 20,000 = 980,000. Only one of the two fields changes per call.
        If parDivergenciaRCL Then
            Me.glfValorRCL = locVlRCLBruta - parVlNatureza172138
        Else
            Me.locValorRCLAjustada = locVlRCLBruta - Me.locValorTransfObrigEmendasIndividuais
        End If

        ' Nothing is written in divergence mode, so the row cursor stays where it was.
        If Not parDivergenciaRCL Then
            '       DEMONSTRATIVO DA RECEITA CORRENTE LIQUIDA

            '       Título

            Call subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA", Me.locLinhaXLS, 1, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")

            ' Header wording follows the exercise: bimester up to 2017, four-month/semester period
            ' afterwards.
            If glbExercicio <= 2017 Then
                Call subXLSImprimeCelula("VALOR ATÉ O BIMESTRE", Me.locLinhaXLS, 2, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
            Else
                Call subXLSImprimeCelula("VALOR ATÉ O QUADRIMESTRE/SEMESTRE", Me.locLinhaXLS, 2, "C", 8, XL_ESTILO.ESTILO_Titulo, "", 0, 15, "", 0, "", False, 0, "")
            End If

            ' Value cells are merged across columns 2 and 3 on every row of this block because it
            ' has no percentage column.
            Call subXLSAgrupaCelulas(Me.locLinhaXLS, 2, Me.locLinhaXLS, 3, 0, False)

            ' Here the border goes on the current row before the cursor moves, so it targets
            ' locLinhaXLS rather than locLinhaXLS - 1.
            Call supXLSPoeBordas(Me.locLinhaXLS, 1, Me.locLinhaXLS, 3, 12, 0, 0, 1, 0, 0, 0, 0)

            Call subXLSPulaLinha(1, Me.locLinhaXLS)

            Call subXLSImprimeCelula("Receita Corrente líquida", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "10")

            Call subXLSImprimeCelula(locVlRCLBruta / Me.locValor, Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

            Call subXLSAgrupaCelulas(Me.locLinhaXLS, 2, Me.locLinhaXLS, 3, 0, False)

            Call subXLSPulaLinha(1, Me.locLinhaXLS)

            Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

            If glbExercicio >= 2018 Then

                ' From 2020 the adjusted row shows locValorRCLAjustadaLimiteEndividamento, which
                ' this routine does not compute, so it is read as already set; 2018 and 2019 show
                ' locValorRCLAjustada computed above.
                If glbExercicio >= 2020 Then


                    Call subXLSImprimeCelula("Receita Corrente Líquida Ajustada para Cálculo dos Limites de Endividamento", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "101")

                    Call subXLSImprimeCelula(Me.locValorRCLAjustadaLimiteEndividamento / Me.locValor, Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

                Else

                    Call subXLSImprimeCelula("Receita Corrente Líquida Ajustada", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "101")

                    Call subXLSImprimeCelula(Me.locValorRCLAjustada / Me.locValor, Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

                End If

                Call subXLSAgrupaCelulas(Me.locLinhaXLS, 2, Me.locLinhaXLS, 3, 0, False)

                Call subXLSPulaLinha(1, Me.locLinhaXLS)

                Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, 0, 0, 0, 1, 0, 0, 0, 0)

                ' The personnel-expense row exists only from 2020; its value,
                ' locValorRCLAjustadaDespesaComPessoal, is also read as already set.
                If glbExercicio >= 2020 Then

                    Call subXLSImprimeCelula("Receita Corrente Líquida Ajustada para Cálculo dos Limites da Despesa com Pessoal", Me.locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "102")

                    Call subXLSImprimeCelula(Me.locValorRCLAjustadaDespesaComPessoal / Me.locValor, Me.locLinhaXLS, 2, "D", 8, 0, "", 0, 0, "", Me.locMascaraXLS, "", False, 0, "")

                    Call subXLSAgrupaCelulas(Me.locLinhaXLS, 2, Me.locLinhaXLS, 3, 0, False)

                    Call subXLSPulaLinha(1, Me.locLinhaXLS)

                End If

                ' Bottom border closes the block on the last printed row: the adjusted row in 2018
                ' and 2019, the personnel row from 2020. Up to 2017 the block ends without this
                ' border or the blank row after it.
                Call supXLSPoeBordas(Me.locLinhaXLS - 1, 1, Me.locLinhaXLS - 1, 3, XL_BORDAEXTERNA.BORDA_Inferior, 0, 0, 1, 0, 0, 0, 0)

                ' Leaves a blank row between this block and whatever is printed next.
                Call subXLSPulaLinha(1, Me.locLinhaXLS)

            End If

        End If

    End Sub

#End Region

End Class
