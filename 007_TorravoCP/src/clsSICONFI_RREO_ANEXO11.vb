' Builds the report titled "Demonstrativo da Receita de Alienação de Ativos e Aplicação dos
' Recursos". It produces either a formatted Excel sheet or rows in three clsContainer tables,
' which ObterContainerIA merges into an ADO recordset. GerarRelatorio copies its arguments into
' class fields. subGeraDados then runs the revenue query into snpRelatorio, and funImprimeXLS
' walks that recordset before running its own expense, restos a pagar and prior-balance queries.
' Every cell, merge, border and row step goes through the private subXLS wrappers, which call the
' sup spreadsheet routines only when glfGeracaoRelatorio is True; otherwise they do nothing,
' advance the row counter, or pass the value to subInsereContainer. The shared fields locLinhaXLS
' and glfQuadroXLS therefore steer both outputs. Four read-only properties expose figures captured
' while funImprimeXLS runs.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Exposed through COM under the ProgId in the attribute. All state for a run lives in the instance
''' fields below, so the public entry points communicate with the private steps only through those
''' fields.
''' </summary>
<ProgId("CPRel.clsSICONFI_RREO_ANEXO11"), VB6Annotation(GlobalClass:=True), VB6Object("CPRel.clsSICONFI_RREO_ANEXO11")>
Public Class clsSICONFI_RREO_ANEXO11

    ''' <summary>
    ''' Used only by InitDatabase, which hands it the INI path.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Revenue rows opened by subGeraDados and read once, front to back, by the first loop in
    ''' funImprimeXLS. GerarRelatorio closes it after printing, so it must be open by the time
    ''' funImprimeXLS returns.
    ''' </summary>
    Dim snpRelatorio As DAORecordset

    ''' <summary>
    ''' Last month of the period. Every query inlines it through Val as an inclusive upper bound on
    ''' the movement month, so values accumulate from January up to this month.
    ''' </summary>
    Dim glfDtMesFinal As Short
    ''' <summary>
    ''' Mode switch read by every subXLS wrapper. True writes a spreadsheet through the sup
    ''' routines; False fills glfReceitas, glfDespesas and glfSaldos instead.
    ''' </summary>
    Dim glfGeracaoRelatorio As Boolean
    ''' <summary>
    ''' Report code passed to the signer publication, the spreadsheet initialisation, the
    ''' ParametrosRelatorio lookup and the additional-information printout.
    ''' </summary>
    Dim glfCdRelatorio As Short

    ''' <summary>
    ''' When True, every printed amount is divided by 1000 through locMilhares, and the unit caption
    ''' in column 10 reads "R$ Milhares".
    ''' </summary>
    Dim glfMilhares As Boolean
    Dim glfMesExterno As String = ""
    Dim glfDsComentario1 As String = ""
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    ''' <summary>
    ''' Number of blank rows ImprimeComentarioFinal skips before the first comment; 0 skips none.
    ''' </summary>
    Dim glfNrSaltoLinhas As Short
    ''' <summary>
    ''' The value "N" suppresses the closing comments regardless of their text.
    ''' </summary>
    Dim glfIdImprimeRodape As String = ""

    ''' <summary>
    ''' These three tables are supplied by ObterContainerIA and written only by subInsereContainer
    ''' in container mode. In report mode they stay Nothing and are never touched.
    ''' </summary>
    Dim glfReceitas As clsContainer 'parReceitasAnexo11
    Dim glfDespesas As clsContainer 'parDespesasAnexo11
    Dim glfSaldos As clsContainer 'parSaldosAnexo11

    ''' <summary>
    ''' Divisor for every printed amount: 1 by default, 1000 when glfMilhares is set. For example,
    ''' 2,500,000.00 prints as 2,500 in thousands mode.
    ''' </summary>
    Dim locMilhares As Short
    Dim locMascara As String = ""

    Dim locNivel As Integer

    ''' <summary>
    ''' Current sheet row. In container mode, subXLSPulaLinha still advances it, so the row
    ''' arithmetic used for the expense totals is the same in both modes.
    ''' </summary>
    Private locLinhaXLS As Integer
    ''' <summary>
    ''' Number-format code handed to each amount cell; GerarRelatorio sets it to 3.
    ''' </summary>
    Private locMascaraXLS As Short
    ''' <summary>
    ''' Selects which container subInsereContainer fills. funImprimeXLS switches it between the
    ''' revenue, expense and balance sections and sets it to 0 around rows that belong to none of
    ''' them.
    ''' </summary>
    Private glfQuadroXLS As Short
    ''' <summary>
    ''' Slots 1 to 7 in the lcValorLinha, lcValorLinhaAux and lcValorPALinhaRPPS arrays. Slot 0 of
    ''' those eight-element arrays is never used.
    ''' </summary>
    Private Const COL_DOTACAO_ATUALIZADA As Short = 1
    Private Const COL_LIQUIDADAS As Short = 2
    Private Const COL_RAP_NAO_PROCESSADOS As Short = 3
    Private Const COL_SALDO_EXECUTAR As Short = 4
    Private Const COL_EMPENHADAS As Short = 5
    Private Const COL_PAGAS As Short = 6
    Private Const COL_PAGAMENTO_RAP As Short = 7
    Private Const COL_DESPESAS As Short = 1
    ''' <summary>
    ''' Sheet columns 4 to 10 for the expense section, in the same order as the header labels
    ''' printed above them.
    ''' </summary>
    Private Const COL_DESPESAS_DOTACAO_ATUALIZADA As Short = 4
    Private Const COL_DESPESAS_EMPENHADAS As Short = 5
    Private Const COL_DESPESAS_LIQUIDADAS As Short = 6
    Private Const COL_DESPESAS_PAGAS As Short = 7
    Private Const COL_DESPESAS_RESTOS_A_PAGAR As Short = 8
    Private Const COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR As Short = 9
    Private Const COL_DESPESAS_SALDO_PAGAR As Short = 10
    ''' <summary>
    ''' Font size passed with every body cell.
    ''' </summary>
    Private Const TAMANHO_FONTE As Short = 8

    ''' <summary>
    ''' Captured during funImprimeXLS and read back through the four properties below, both inside
    ''' funImprimeXLS and by callers after GerarRelatorio returns.
    ''' </summary>
    Private glfReceitaAteBim As Decimal
    Private glfReceitaARealizar As Decimal
    Private glfAplicacaoAteBim As Decimal
    Private glfAplicacaoARealizar As Decimal

    ''' <summary>Obter o valor para Receita de Capital sobre o total arrecadado ate Bimestre</summary>
    Public ReadOnly Property ObterValorReceitaCapitalAteBim() As Decimal
        Get
            ' Assigned only in the revenue loop, when the line being written sits at row 2. That
            ' happens in container mode, where locLinhaXLS starts from its default 0 and the two
            ' header rows raise it to 2. Otherwise it keeps its default 0.
            Return glfReceitaAteBim
        End Get
    End Property
    ''' <summary>Obter o valor para Receita de Capital sobre o saldo a Realizar</summary>
    Public ReadOnly Property ObterValorReceitaCapitalSaldoARealizar() As Decimal
        Get
            ' Set in the same branch as the realised value: the forecast of that first line minus
            ' its realised amount. For example, 100,000 forecast and 80,000 realised give 20,000.
            Return glfReceitaARealizar
        End Get
    End Property
    ''' <summary>Obter o valor para Despesas de Capital sobre o total aplicado ate Bimestre</summary>
    Public ReadOnly Property ObterValorAplicacaoRecursoAteBim() As Decimal
        Get
            ' Net committed amount (empenhado minus anulado) of capital expenses in non-RPPS
            ' units, taken from funBuscaValorTotalDespesasCapital.
            Return glfAplicacaoAteBim
        End Get
    End Property
    ''' <summary>Obter o valor para Despesas de Capital sobre o saldo a Aplicar</summary>
    Public ReadOnly Property ObterValorAplicacaoRecursoSaldoARealizar() As Decimal
        Get
            ' Remaining balance for the combined line: the capital-expense balance plus the RPPS
            ' balance, each computed as dotação atualizada minus empenhado.
            Return glfAplicacaoARealizar
        End Get
    End Property

    ''' <summary>
    ''' Forwards the INI path to the shared globals object so the database globals used by every
    ''' query here are prepared.
    ''' </summary>
    Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, Nothing, True)
    End Function

    ''' <summary>
    ''' Runs the report in container mode and returns its rows as an ADO recordset. Three empty
    ''' tables with fixed field layouts are created and passed to GerarRelatorio with
    ''' parGeraRelatorio False, so every cell is routed into them instead of a sheet. Their fields,
    ''' then their rows, are loaded into lcFinal, which is converted to the returned recordset.
    ''' </summary>
    Public Function ObterContainerIA(ByVal parCdUG As Short, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As ADODB.Recordset

        Dim lcFinal As New clsContainer ' Retorno
        funRetornaUGsRPPS() 'Armazena Codigo das UG'S RPPS

        Dim lcReceita As clsContainer
        Dim lcDespesa As clsContainer
        Dim lcSaldo As clsContainer

        'Cria a essencia da clsContainer para uso
        lcReceita = New clsContainer()
        lcDespesa = New clsContainer()
        lcSaldo = New clsContainer()

        ' The field order matters. subInsereContainer writes values by position, with dsLinha
        ' first and idRegistro last, so adding, removing or reordering a field here shifts where
        ' every amount lands.
        lcReceita.AddField("dsLinha", enuContainerDataType.enuctString)
        lcReceita.AddField("PrevisaoAtualizada", enuContainerDataType.enuctDecimal)
        lcReceita.AddField("ReceitasRealizadas", enuContainerDataType.enuctDecimal)
        lcReceita.AddField("SaldoRealizar", enuContainerDataType.enuctDecimal)
        lcReceita.AddField("idRegistro", enuContainerDataType.enuctString)

        lcDespesa.AddField("dsLinha", enuContainerDataType.enuctString)
        lcDespesa.AddField("DotacaoAtualizada", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("DespesasEmpenhadas", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("DespesasLiquidadas", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("DespesasPagas", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("DespesasIncritas", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("PagamentoRestos", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("SaldoAPagar", enuContainerDataType.enuctDecimal)
        lcDespesa.AddField("idRegistro", enuContainerDataType.enuctString)

        lcSaldo.AddField("dsLinha", enuContainerDataType.enuctString)
        lcSaldo.AddField("Valor2015", enuContainerDataType.enuctDecimal)
        lcSaldo.AddField("Valor2016", enuContainerDataType.enuctDecimal)
        lcSaldo.AddField("SaldoAtual", enuContainerDataType.enuctDecimal)
        lcSaldo.AddField("idRegistro", enuContainerDataType.enuctString)

        ' Month format, comments and footer flag are left blank or zero. The thousands flag and
        ' report code are off, so amounts stay in reais and nothing is published.
        GerarRelatorio(parMesFinal, False, 0, False, lcReceita, lcDespesa, lcSaldo, "", 0, "", "", "", "")

        ' ADICIONA AS TRÊS TABELAS ÀS NOVAS COLUNAS NO CONTAINER FINAL
        lcFinal.LoadFieldsFromContainer(lcReceita)
        ' All three field sets are added before any rows are loaded, so the combined table has
        ' every column that the receita, despesa and saldo rows need.
        lcFinal.LoadFieldsFromContainer(lcDespesa)
        lcFinal.LoadFieldsFromContainer(lcSaldo)

        'ATRIBUIR VALOR DOS ITENS DA LINHA
        lcFinal.LoadFromContainer(lcReceita, "", False)
        lcFinal.LoadFromContainer(lcDespesa, "", True)
        lcFinal.LoadFromContainer(lcSaldo, "", True)

        ' The combined container becomes the return value through clsContainerToADORecordSet.
        Dim lcConversor As New clsContainerToADORecordSet
        ObterContainerIA = lcConversor.Convert(lcFinal, False)

    End Function

    ''' <summary>
    ''' Shared entry point for both modes. The arguments are stored in fields first, because
    ''' subGeraDados, funImprimeXLS, the subXLS wrappers and ImprimeComentarioFinal read them from
    ''' there rather than taking parameters. The run then goes query, print, close.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal pardtMesFinal As Short, ByVal parMilhares As Boolean, ByVal parCdRelatorio As Short,
                              ByVal parGeraRelatorio As Boolean,
                              Optional ByVal parclsReceitasAnexo11 As clsContainer = Nothing,
                              Optional ByVal parclsDespesasAnexo11 As clsContainer = Nothing,
                              Optional ByVal parclsSaldosAnexo11 As clsContainer = Nothing,
                              Optional ByVal parMesExtenso As String = "",
                              Optional ByVal parnrSaltoLinhas As Short = 0,
                              Optional ByVal pardsComentario1 As String = "",
                              Optional ByVal pardsComentario2 As String = "",
                              Optional ByVal pardsComentario3 As String = "",
                              Optional ByVal paridImprimeRodape As String = "")
        ' These are Nothing when the caller only wants the spreadsheet. That is harmless, because
        ' subInsereContainer runs only when glfGeracaoRelatorio is False.
        glfDespesas = parclsDespesasAnexo11
        glfReceitas = parclsReceitasAnexo11
        glfSaldos = parclsSaldosAnexo11
        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape
        ' Carrega os parametros recebidos
        glfDtMesFinal = pardtMesFinal
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio

        glfMilhares = parMilhares

        ' Se nao vier no parametro, utliza o ano do Sistema !!!
        If parMesExtenso = "" Then
            ' With no period text supplied, the whole exercise is used. For an exercise of 2020
            ' the text is "Janeiro a Dezembro/2020".
            glfMesExterno = "Janeiro a Dezembro/" & glbExercicio
        Else
            glfMesExterno = parMesExtenso
        End If

        ' Defaults are reais with two decimals. The thousands branch below replaces the divisor
        ' with 1000 and drops the decimals from the mask.
        locMilhares = 1
        locMascaraXLS = 3 ' (###,##0.00 )
        locMascara = "###,###,###,##0.00"


        If glfMilhares Then
            locMilhares = 1000
            locMascara = "###,###,###,##0"
        End If

        ' Order is required: subGeraDados opens snpRelatorio, funImprimeXLS consumes it, and the
        ' Close below releases it.
        subGeraDados()

        'Imprime Planilha !!!!
        funImprimeXLS()

        snpRelatorio.Close()

    End Sub
    ''' <summary>
    ''' Returns a query for one row with category 221 holding forecast and collected totals for
    ''' receipts whose natureza is in the movable-goods list. A receipt counts only if it is linked
    ''' in RelLRFAplicFinanceira with idTipo 1. Movements are counted up to glfDtMesFinal.
    ''' </summary>
    Private Function funObterSQL_AlienacaoBensMoveis(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String
        Dim lcSQL As String

        ' The outer SUM over the derived table turns the inner result into one row per category.
        ' The inner aggregate gives NULLs when nothing matches, and the outer SUM skips them, so
        ' the zero row decides the outcome.
        lcSQL &= " SELECT Categoria, SUM(vlPrevisao) vlPrevisao, SUM(vlRealizada) vlRealizada "
        lcSQL &= "  FROM ("
        lcSQL &= "    SELECT 221 AS Categoria, "
        lcSQL &= "           SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada "
        lcSQL &= "      FROM SaldoReceita"
        lcSQL &= "     INNER JOIN Receita ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
        lcSQL &= "                       And SaldoReceita.cdReceita = Receita.cdReceita "
        lcSQL &= "     INNER JOIN RelLRFAplicFinanceira ON (RelLRFAplicFinanceira.cdReduzido = Receita.cdReceita AND idTipo=1)"
        lcSQL &= "     INNER JOIN DATAVIEW_NATUREZA_RECEITA ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita "
        lcSQL &= "     WHERE Receita.idNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensMoveis & ")"
        lcSQL &= "       AND dtMesMovimento <= " & Val(glfDtMesFinal)
        ' The zero row keeps the result at 0 rather than NULL when no receipt matches. Because it
        ' is UNION rather than UNION ALL, an identical all-zero real row collapses into it without
        ' changing the sum.
        lcSQL &= "   UNION"
        lcSQL &= "   SELECT 221 AS Categoria,  0 AS vlPrevisao,  0 AS vlRealizada"
        lcSQL &= "       ) T "
        lcSQL &= " GROUP BY Categoria"

        funObterSQL_AlienacaoBensMoveis = lcSQL

    End Function
    ''' <summary>
    ''' Same shape as the movable-goods block, but for category 222, the immovable-goods list and
    ''' idTipo 2. It begins with UNION ALL, so it must be appended after another SELECT.
    ''' </summary>
    Private Function funObterSQL_AlienacaoBensImoveis(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String
        'ND 52
        Return "" &
                " UNION ALL " &
                " SELECT Categoria, SUM(vlPrevisao) vlPrevisao, SUM(vlRealizada) vlRealizada " &
                "  FROM (" &
                "    SELECT 222 AS Categoria, " &
                "           SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada " &
                "      FROM SaldoReceita " &
                "     INNER JOIN Receita ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora " &
                "                       AND SaldoReceita.cdReceita = Receita.cdReceita " &
                "     INNER JOIN RelLRFAplicFinanceira ON (RelLRFAplicFinanceira.cdReduzido = Receita.cdReceita AND idTipo=2)" &
                "     INNER JOIN DATAVIEW_NATUREZA_RECEITA ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " &
                "     WHERE Receita.idNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveis & ")" &
                "       AND dtMesMovimento <= " & Val(glfDtMesFinal) &
                "   UNION" &
                "   SELECT 222 AS Categoria,  0 AS vlPrevisao,  0 AS vlRealizada" &
                "       ) T " &
                " GROUP BY Categoria"

    End Function
    ''' <summary>
    ''' Category 223 for intangible goods, linked through idTipo 3. Before 2019 it returns an empty
    ''' string, so callers can concatenate it unconditionally and the block simply disappears.
    ''' </summary>
    Private Function funObterSQL_AlienacaoBensIntangiveis(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String
        If glbExercicio < 2019 Then
            Return ""
        End If

        'ND 62
        Return "" &
       " UNION ALL " &
       " SELECT Categoria, SUM(vlPrevisao) vlPrevisao, SUM(vlRealizada) vlRealizada " &
       "  FROM (" &
       "    SELECT 223 AS Categoria, " &
       "           SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada " &
       "      FROM SaldoReceita " &
       "     INNER JOIN Receita ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora " &
       "                       AND SaldoReceita.cdReceita = Receita.cdReceita " &
       "     INNER JOIN RelLRFAplicFinanceira ON (RelLRFAplicFinanceira.cdReduzido = Receita.cdReceita AND idTipo=3)" &
       "     INNER JOIN DATAVIEW_NATUREZA_RECEITA ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " &
       "     WHERE Receita.idNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensIntangiveis & ")" &
       "       AND dtMesMovimento <= " & Val(glfDtMesFinal) &
       "   UNION" &
       "   SELECT 223 AS Categoria,  0 AS vlPrevisao,  0 AS vlRealizada" &
       "       ) T " &
       " GROUP BY Categoria"

    End Function
    ''' <summary>
    ''' Category 999 for receipts in the financial-yield list, also joined with idTipo 3. As with
    ''' the intangible block, it returns an empty string before 2019.
    ''' </summary>
    Private Function funObterSQL_ReceitaRendimentosAplicacaoFinanceira(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String
        If glbExercicio < 2019 Then
            Return ""
        End If

        'ND 63
        Return "" &
       " UNION ALL " &
       " SELECT Categoria, SUM(vlPrevisao) vlPrevisao, SUM(vlRealizada) vlRealizada " &
       "  FROM (" &
       "    SELECT 999 AS Categoria, " &
       "           SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada " &
       "      FROM SaldoReceita " &
       "     INNER JOIN Receita ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora " &
       "                       AND SaldoReceita.cdReceita = Receita.cdReceita " &
       "     INNER JOIN RelLRFAplicFinanceira ON (RelLRFAplicFinanceira.cdReduzido = Receita.cdReceita AND idTipo=3)" &
       "     INNER JOIN DATAVIEW_NATUREZA_RECEITA ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita " &
       "     WHERE Receita.idNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseReceitaRendimentosAplicacoesFinanceiras & ")" &
       "       AND dtMesMovimento <= " & Val(glfDtMesFinal) &
       "   UNION" &
       "   SELECT 999 AS Categoria,  0 AS vlPrevisao,  0 AS vlRealizada" &
       "       ) T " &
       " GROUP BY Categoria"

    End Function
    ''' <summary>
    ''' Wraps the four category blocks in one derived table and sums them into a single row with
    ''' category '000'. That row is the total line "RECEITAS DE ALIENAÇÃO DE ATIVOS (I)" printed by
    ''' funImprimeXLS.
    ''' </summary>
    Private Function funObterSQL_ReceitasAlienacaoAtivos(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String
        Dim lcSQL As String

        ' There is no GROUP BY, because the constant category is the only non-aggregate column.
        ' For example, blocks with 80, 50, 0 and 5 collected give 135 here.
        lcSQL &= " SELECT '000' Categoria, SUM(vlPrevisao) vlPrevisao, SUM(vlRealizada) vlRealizada "
        lcSQL &= "  FROM ("
        lcSQL &= funObterSQL_AlienacaoBensMoveis(parNatureReceitaRegraServico)
        lcSQL &= funObterSQL_AlienacaoBensImoveis(parNatureReceitaRegraServico)
        lcSQL &= funObterSQL_AlienacaoBensIntangiveis(parNatureReceitaRegraServico)
        lcSQL &= funObterSQL_ReceitaRendimentosAplicacaoFinanceira(parNatureReceitaRegraServico)
        ' The extra zero row keeps the outer sums at 0 even if every block yields nothing.
        lcSQL &= "   UNION"
        lcSQL &= "   SELECT 000 AS Categoria,  0 AS vlPrevisao,  0 AS vlRealizada"
        lcSQL &= "       ) T "

        funObterSQL_ReceitasAlienacaoAtivos = lcSQL

    End Function
    ''' <summary>
    ''' Builds the revenue query for the exercise and opens it into snpRelatorio. From 2019 the
    ''' result is the '000' total followed by the per-category rows 221, 222, 223 and 999. Earlier
    ''' exercises use one long UNION ALL over receipts and RelLRFBalancoOrcamentario, sorted by
    ''' category.
    ''' </summary>
    Private Sub subGeraDados()
        Dim lcSQL As String
        Dim lcNatureReceitaRegraServico As New NaturezaReceitaRegraSRV

        ' The natureza rule service is initialised for 1 January of the movement year. Every
        ' natureza list inlined below comes from it.
        lcNatureReceitaRegraServico.Inicializar(VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        ' The total query comes first, then the category blocks. funImprimeXLS prints lines in the
        ' order the categories arrive.
        If glbExercicio >= 2019 Then
            lcSQL &= funObterSQL_ReceitasAlienacaoAtivos(lcNatureReceitaRegraServico)
            lcSQL &= " UNION ALL "
            lcSQL &= funObterSQL_AlienacaoBensMoveis(lcNatureReceitaRegraServico)
            lcSQL &= funObterSQL_AlienacaoBensImoveis(lcNatureReceitaRegraServico)
            lcSQL &= funObterSQL_AlienacaoBensIntangiveis(lcNatureReceitaRegraServico)
            lcSQL &= funObterSQL_ReceitaRendimentosAplicacaoFinanceira(lcNatureReceitaRegraServico)
        Else
            ' First block before 2019: the '000' total over the disposal and yield natureza lists.
            ' It is grouped by managing unit, so one row may arrive per unit; the printing loop
            ' adds consecutive rows of the same category into one line.
            lcSQL = "SELECT '000' AS Categoria,"

            lcSQL &= " SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada"
            lcSQL &= " FROM SaldoReceita INNER JOIN Receita"
            lcSQL &= " ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora"
            lcSQL &= " AND SaldoReceita.cdReceita = Receita.cdReceita"
            lcSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA"
            lcSQL &= " ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita"

            lcSQL &= " LEFT JOIN RelLRFAplicFinanceira on receita.cdReceita = RelLRFAplicFinanceira.cdReduzido"
            lcSQL &= " WHERE (Receita.IdNaturezaReceita IN (" & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBens() & ")"
            lcSQL &= "     OR Receita.IdNaturezaReceita IN (" & lcNatureReceitaRegraServico.ObterSQLBaseReceitaRendimentosAplicacoesFinanceiras & ")"
            lcSQL &= "       )"
            lcSQL &= " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            lcSQL &= " GROUP BY Receita.cdUnidadeGestora "

            lcSQL &= " UNION ALL SELECT "
            lcSQL &= " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) & '00' AS Categoria, "
            ' Forecast takes vlAtualizado from the final month only, while realised accumulates
            ' every month up to it. With a final month of 4, vlAtualizado of 100, 110, 120, 130
            ' and vlRealizado of 10, 20, 30, 40, the forecast is 130 and realised is 100.
            lcSQL &= " SUM(IIF(dtMes = " & Val(glfDtMesFinal) & ", vlAtualizado,0)) AS vlPrevisao, "
            lcSQL &= " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado,0)) As VlRealizada "
            lcSQL &= " FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza "
            lcSQL &= " WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita = Natureza.IdNaturezaReceita "
            lcSQL &= " AND (dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Val(glfDtMesFinal) & ") "
            lcSQL &= " AND  RelLRFBalancoOrcamentario.IdNaturezaReceita in (" & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis & ")"
            lcSQL &= " AND cdFuncao = 0 "
            lcSQL &= " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            lcSQL &= " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) & '00' "
            lcSQL &= " UNION ALL SELECT "
            ' Builds a category from the first two natureza levels plus '0', while the previous
            ' block uses the first level plus '00'. This gives the two rollup levels printed with
            ' indents 1 and 2.
            lcSQL &= " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) & '' & dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) & '0' AS Categoria, "
            lcSQL &= " SUM(IIF(dtMes = " & Val(glfDtMesFinal) & ", vlAtualizado,0)) AS vlPrevisao, "
            lcSQL &= " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado,0)) As VlRealizada "
            lcSQL &= " FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza "
            lcSQL &= " WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita = Natureza.IdNaturezaReceita "
            lcSQL &= " AND (dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Val(glfDtMesFinal) & ") "
            lcSQL &= " AND  RelLRFBalancoOrcamentario.IdNaturezaReceita in (" & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis & ")"
            lcSQL &= " AND cdFuncao = 0 "
            lcSQL &= " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            lcSQL &= " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) & '' & dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)  & '0' "

            'ND 52
            lcSQL &= " UNION ALL SELECT 221 AS Categoria, "
            ' Category 221 in this older query comes from the movable-goods natureza list only,
            ' without the RelLRFAplicFinanceira link that the 2019 blocks require.
            lcSQL &= " sum(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada "
            lcSQL &= " FROM SaldoReceita INNER JOIN Receita "
            lcSQL &= " ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
            lcSQL &= " AND SaldoReceita.cdReceita = Receita.cdReceita "
            lcSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA "
            lcSQL &= " ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita "
            lcSQL &= " WHERE Receita.idNaturezaReceita in ( " & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensMoveis & ")"

            lcSQL &= " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            lcSQL &= " GROUP BY dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,1), dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,2), dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,3) "
            lcSQL &= " UNION ALL SELECT 222 AS Categoria, "
            lcSQL &= " sum(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada "
            lcSQL &= " FROM SaldoReceita INNER JOIN Receita "
            lcSQL &= " ON SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
            lcSQL &= " AND SaldoReceita.cdReceita = Receita.cdReceita "
            lcSQL &= " INNER JOIN DATAVIEW_NATUREZA_RECEITA "
            lcSQL &= " ON Receita.idNaturezaReceita = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceita "
            lcSQL &= " WHERE Receita.idNaturezaReceita in ( " & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveis & ")"
            lcSQL &= " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            lcSQL &= " GROUP BY dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,1), dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,2), dbo.funRetornaNivel(DATAVIEW_NATUREZA_RECEITA.cdNaturezaReceita,3) "
            lcSQL &= " UNION ALL SELECT 221 AS Categoria, "
            lcSQL &= " SUM(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada "
            lcSQL &= " FROM SaldoReceita, Receita "
            ' These two blocks add receipts linked in RelLRFAplicFinanceira by idTipo 1 and 2
            ' whose natureza is outside the movable and immovable lists. They arrive as further
            ' 221 and 222 rows that the printing loop merges with the ones above.
            lcSQL &= " INNER JOIN RelLRFAplicFinanceira on receita.cdReceita = RelLRFAplicFinanceira.cdReduzido and Receita.IdNaturezaReceita not in (" & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis & ") AND RelLRFAplicFinanceira.idTipo = 1"
            lcSQL &= " WHERE SaldoReceita.cdReceita = Receita.cdReceita "
            lcSQL &= " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
            lcSQL &= " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            lcSQL &= " GROUP BY Receita.cdCategoriaNivel1 "
            lcSQL &= " UNION ALL SELECT 222 AS Categoria, "
            lcSQL &= " sum(vlReceitaPrevista) AS vlPrevisao, SUM(vlReceitaArrecadada) AS vlRealizada "
            lcSQL &= " FROM SaldoReceita, Receita "
            lcSQL &= " INNER JOIN RelLRFAplicFinanceira on receita.cdReceita = RelLRFAplicFinanceira.cdReduzido and Receita.IdNaturezaReceita not in (" & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis & ") AND RelLRFAplicFinanceira.idTipo = 2"
            lcSQL &= " WHERE SaldoReceita.cdReceita = Receita.cdReceita "
            lcSQL &= " AND SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
            lcSQL &= " AND dtMesMovimento <= " & Val(glfDtMesFinal)
            lcSQL &= " GROUP BY Receita.cdCategoriaNivel1 "

            lcSQL &= " UNION ALL SELECT "
            lcSQL &= " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) +''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) +''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS Categoria, "
            lcSQL &= " SUM(IIF(dtMes = " & Val(glfDtMesFinal) & ", vlAtualizado,0)) AS vlPrevisao, "
            lcSQL &= " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado,0)) As VlRealizada "
            lcSQL &= " FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza "
            lcSQL &= " WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita =  Natureza.IdNaturezaReceita "
            lcSQL &= " AND (dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Val(glfDtMesFinal) & ") "
            lcSQL &= " AND RelLRFBalancoOrcamentario.IdNaturezaReceita in ( " & lcNatureReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis & ") "
            lcSQL &= " AND cdFuncao = 0 "
            lcSQL &= " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            lcSQL &= " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) +''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) +''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) "
            ' Sorting by category places rows of the same category next to each other. The
            ' printing loop depends on that, since it starts a new line whenever the category
            ' changes.
            lcSQL &= " ORDER BY Categoria"

        End If

        ' The opened snapshot is left in snpRelatorio for funImprimeXLS to read.
        If Not supCreateRecordset(lcSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpRelatorio) Then Exit Sub

    End Sub
    ''' <summary>
    ''' Writes all sections in sheet order: the title block, the revenue lines from snpRelatorio,
    ''' the capital and RPPS expense lines, the total row, the remaining-balance section, the
    ''' closing text and, in report mode, the signatures and page setup. Cells for the first three
    ''' sections also feed the containers in container mode. Errors are caught and shown as a
    ''' translated message.
    ''' </summary>
    Private Function funImprimeXLS()
        Dim lcParametrosXML As String = ""
        Dim lcDotacaoXLS As Decimal
        Dim lcEmpenhadoXLS As Decimal
        Dim lcTotalDotacaoXLS As Decimal
        Dim lcTotalEmpenhadoXLS As Decimal
        Dim lcLiquidadas As Decimal
        Dim lcvlReceitaCorrenteIntraOrcamentaria As Decimal

        Dim lcCategoria As Short
        Dim lcRecuo As Short
        Dim lcDescricao As String = ""
        ' Eight elements each, addressed only through the COL_ constants 1 to 7. lcValorLinha ends
        ' up holding the combined capital plus RPPS totals.
        Dim lcValorLinha(7) As Decimal
        Dim lcValorPALinhaRPPS(7) As Decimal
        Dim lcValorLinhaAux(7) As Decimal

        Dim lcCont_Table As Byte

        Dim lcPrimeiroDia As Date
        Dim lcUltimoDia As Date
        Dim lcsnpDespesas As DAORecordset

        Dim lcBuscaDespesa As New clsContainer 'DADOS DE CRÉDITO
        Dim lcNumeroPagina As Short = 9999

        Try

            lcDotacaoXLS = 0
            lcEmpenhadoXLS = 0
            lcTotalDotacaoXLS = 0
            lcTotalEmpenhadoXLS = 0
            lcvlReceitaCorrenteIntraOrcamentaria = 0
            lcLiquidadas = 0

            lcCategoria = 0
            ' Start indent for revenue lines before the first category decides its own.
            lcRecuo = 3

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            lcPrimeiroDia = VB6Methods.CDate6("01/01/" & glbExercicio)
            ' End of the period is the last day of glfDtMesFinal in the exercise; the start is 1
            ' January. Both go into the published table parameters.
            lcUltimoDia = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

            lcParametrosXML = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:0>"
            ' The right-hand header shows page counters and the print date and time through
            ' placeholders that the spreadsheet library fills.
            lcParametrosXML = lcParametrosXML & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>" & "<IMPRESSAOPORPAGINA>"

            lcParametrosXML = lcParametrosXML & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

            lcParametrosXML = fugPublicaTB(lcParametrosXML, glbExercicio, 4, 5, 11, lcPrimeiroDia, lcUltimoDia, lcNumeroPagina)

            ' Only report mode publishes signers, initialises the workbook, attaches the event
            ' handler and writes the title block. If publication or initialisation fails, the
            ' function returns False before anything is written.
            If glfGeracaoRelatorio = True Then
                If FugPublicarAssinantesRelatorio(glfCdRelatorio, lcNumeroPagina, enuTipoSaidaRelatorio.enuExcel, lcParametrosXML) = False Then
                    funImprimeXLS = False
                    Exit Function
                End If
                If Not supXLSInicializaRelatorio(glfCdRelatorio, lcParametrosXML, True) Then
                    funImprimeXLS = False
                    Exit Function
                End If
                supXLSTratadorEventos(New clsXLSTrataEventos())
                ' Only report mode resets the counter to 1. In container mode it continues from
                ' its current value.
                locLinhaXLS = 1
                Dim lcPublicaTipoFont As String
                Dim lcEntidade As String
                Dim lcELaboracao As String
                Dim lcAnexo As String
                Dim DsOrcamentos As String
                Dim lcCdMesIni As String
                Dim lcCdMesFinal As String
                Dim lcCdBimestre As String
                Dim lcIdSeparador As String
                Dim lcIdConjuncao As String


                ' From 2018 the title block uses upper-case text and a font code of "E" instead of
                ' "C"; the wording is otherwise the same.
                If glbExercicio > 2017 Then
                    lcPublicaTipoFont = "E"
                    lcEntidade = glbGenericas.NomeCliente.ToUpper()
                    lcELaboracao = "RELATÓRIO RESUMIDO DA EXECUÇÃO ORÇAMENTÁRIA"
                    lcAnexo = "DEMONSTRATIVO DA RECEITA DE ALIENAÇÃO DE ATIVOS E APLICAÇÃO DOS RECURSOS"
                    DsOrcamentos = "ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL"
                    lcCdMesIni = Trim(funMesExtenso(1).ToUpper())
                    lcCdMesFinal = Trim(funMesExtenso(Val(glfDtMesFinal)).ToUpper())
                    ' The bimester label names the month before the final one, or January when the
                    ' final month is 1. With a final month of 6, funMesExtenso(5) is used.
                    lcCdBimestre = "BIMESTRE " & Trim(funMesExtenso(Val(IIf(glfDtMesFinal = 1, 1, glfDtMesFinal - 1))).ToUpper())
                    lcIdSeparador = " A "
                    lcIdConjuncao = " DE "
                Else
                    lcPublicaTipoFont = "C"
                    lcEntidade = glbGenericas.NomeCliente
                    lcELaboracao = "Relatório Resumido da Execução Orçamentária"
                    lcAnexo = "Demonstrativo da Receita de Alienação de Ativos e Aplicação dos Recursos"
                    DsOrcamentos = "Orçamentos Fiscal e da Seguridade Social"
                    lcCdMesIni = Trim(funMesExtenso(1))
                    lcCdMesFinal = Trim(funMesExtenso(Val(glfDtMesFinal)))
                    lcCdBimestre = "Bimestre " & Trim(funMesExtenso(Val(IIf(glfDtMesFinal = 1, 1, glfDtMesFinal - 1))).ToUpper())
                    lcIdSeparador = " a "
                    lcIdConjuncao = " de "
                End If

                subXLSImprimeCelula(lcEntidade & " - " & glbUFPrefeitura, locLinhaXLS, 1, lcPublicaTipoFont)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10)
                subXLSPulaLinha(1, locLinhaXLS)

                subXLSImprimeCelula(lcELaboracao, locLinhaXLS, 1, lcPublicaTipoFont)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10)
                subXLSPulaLinha(1, locLinhaXLS)

                subXLSImprimeCelula(lcAnexo, locLinhaXLS, 1, lcPublicaTipoFont, 0, XL_ESTILO.enuXLNegrito)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10)
                subXLSPulaLinha(1, locLinhaXLS)

                subXLSImprimeCelula(DsOrcamentos, locLinhaXLS, 1, lcPublicaTipoFont)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10)
                subXLSPulaLinha(1, locLinhaXLS)

                ' The period line depends on whether funPeriodoExtenso describes the span as a
                ' bimester. It carries the bimester suffix in that case, "month of year" when only
                ' January is covered, and "first month a last month year" otherwise.
                If InStr(funPeriodoExtenso(If(glfDtMesFinal = 1, 1, glfDtMesFinal - 1), glfDtMesFinal, "DE"), "Bimestre") Then
                    subXLSImprimeCelula(lcCdMesIni & lcIdSeparador & lcCdMesFinal & " " & Year(VariaveisGlobais.glbDtMovimento) & "/" & lcCdBimestre & "-" & lcCdMesFinal, locLinhaXLS, 1, lcPublicaTipoFont)
                ElseIf (glfDtMesFinal = 1) Then
                    subXLSImprimeCelula(lcCdMesIni & lcIdConjuncao & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 1, lcPublicaTipoFont)
                Else
                    subXLSImprimeCelula(lcCdMesIni & lcIdSeparador & lcCdMesFinal & " " & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 1, lcPublicaTipoFont)
                End If

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10)

                subXLSPulaLinha(1, locLinhaXLS)

                subXLSImprimeCelula("RREO - ANEXO 11 (LRF, art. 53, § 1º, inciso III)", locLinhaXLS, 1, "E")
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)

                ' The unit caption goes in column 10 of the same row as the annex line; only the
                ' thousands flag changes it. Before 2017 the non-thousands caption is "R$ 1,00".
                If glfMilhares Then
                    subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 10, "D")
                Else
                    subXLSImprimeCelula(If(glbExercicio >= 2017, "Em Reais", "R$ 1,00"), locLinhaXLS, 10, "D")
                End If

                'Pular uma Linha
                subXLSPulaLinha(1, locLinhaXLS)

            End If

            'PREENCHER COLUNAS
            'Imprimir Primeiro Quadro 
            subXLSImprimeCelula("RECEITAS", locLinhaXLS, 1, "C", TAMANHO_FONTE, XL_ESTILO.enuXLNegrito Or XL_ESTILO.enuXLSublinhado, , , enuIndiceCores.enuXLAzulClaroNeutro, "C")
            ' The section label spans two header rows in columns 1 to 3. Realised values always
            ' occupy the merged columns 5 to 9, and the remaining balance sits alone in column 10.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)

            subXLSImprimeCelula("PREVISÃO ATUALIZADA", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)

            subXLSImprimeCelula(If(glbExercicio <= 2016, "SALDO A REALIZAR", "SALDO"), locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("(a)", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("(b)", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
            subXLSImprimeCelula("(c)=(a-b)", locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Both header rows just written, two and one rows above the counter, get a full outer
            ' border and vertical inner lines.
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaTotal, -4138, , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            ' Cells from here to the end of the revenue lines go to glfReceitas in container mode.
            glfQuadroXLS = 1

            ' Seeds the current category with the first row, so the first comparison in the loop
            ' does not print an empty line.
            If Not snpRelatorio.EOF Then
                lcCategoria = snpRelatorio("categoria").Value
            End If

            ' Control-break loop: amounts accumulate while the category stays the same, and the
            ' finished line is written when a new category arrives. Rows (0, 100, 80), (221, 60,
            ' 50), (221, 10, 5) print 0 with 100/80/20 inside the loop, and 221 with 70/55/15
            ' after it.
            Do While Not snpRelatorio.EOF

                If lcCategoria <> snpRelatorio("categoria").Value Then
                    ' Category 0 gets the fixed total caption. 800 is looked up, and both start at
                    ' column 1. 220 and 820 start at column 2, and every other category at column
                    ' 3.
                    If lcCategoria = 0 Or lcCategoria = 800 Then
                        lcRecuo = 1
                        If lcCategoria = 0 Then
                            lcDescricao = "RECEITAS DE ALIENAÇÃO DE ATIVOS (I)"
                        Else
                            lcDescricao = funProcuraDescricaoNaturezaReceita(lcCategoria)
                        End If
                    ElseIf lcCategoria = 220 Or lcCategoria = 820 Then
                        lcRecuo = 2
                        lcDescricao = funProcuraDescricaoNaturezaReceita(lcCategoria)
                    Else
                        lcRecuo = 3
                        lcDescricao = funProcuraDescricaoNaturezaReceita(lcCategoria)
                    End If

                    ' In container mode the label always goes to column 1, which is the only
                    ' column at which subInsereContainer stores idRegistro. The category number,
                    ' formatted by Str6, becomes that id.
                    subXLSImprimeCelula(lcDescricao, locLinhaXLS, If(Not glfGeracaoRelatorio, 1, lcRecuo), "E", TAMANHO_FONTE, , , , , , , , , , VB6Methods.Str6(lcCategoria))
                    subXLSAgrupaCelulas(locLinhaXLS, lcRecuo, locLinhaXLS, 3)

                    ' Forecast in column 4, realised in columns 5 to 9, and forecast minus
                    ' realised in column 10, all divided by locMilhares.
                    subXLSImprimeCelula(lcDotacaoXLS / locMilhares, locLinhaXLS, 4, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                    ' Row 2 is reached only in container mode, where the counter starts at its
                    ' default 0 and is not reset to 1. There the first written line also stores
                    ' its realised value and remaining balance for the public properties.
                    If locLinhaXLS = 2 Then
                        glfReceitaAteBim = lcEmpenhadoXLS
                        subXLSImprimeCelula(ObterValorReceitaCapitalAteBim / locMilhares, locLinhaXLS, 5, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                        subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
                        glfReceitaARealizar = lcDotacaoXLS - lcEmpenhadoXLS
                        subXLSImprimeCelula(ObterValorReceitaCapitalSaldoARealizar / locMilhares, locLinhaXLS, 10, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                    Else
                        subXLSImprimeCelula(lcEmpenhadoXLS / locMilhares, locLinhaXLS, 5, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                        subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
                        subXLSImprimeCelula((lcDotacaoXLS - lcEmpenhadoXLS) / locMilhares, locLinhaXLS, 10, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                    End If
                    subXLSPulaLinha(1, locLinhaXLS)

                    ' The line just finished is now one row above the counter; it gets vertical
                    ' lines from column 3 to 10.
                    subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)


                    ' The accumulators restart for the new category before its first row is added
                    ' below.
                    lcCategoria = snpRelatorio("categoria").Value
                    lcDotacaoXLS = 0
                    lcEmpenhadoXLS = 0

                End If

                ' NULL amounts count as 0, so a category whose rows are all NULL still prints
                ' zeros.
                lcDotacaoXLS = lcDotacaoXLS + If(IsNull(snpRelatorio("vlPrevisao").Value), 0, snpRelatorio("vlPrevisao").Value)
                lcEmpenhadoXLS = lcEmpenhadoXLS + If(IsNull(snpRelatorio("vlrealizada").Value), 0, snpRelatorio("vlrealizada").Value)


                ' Rows of category 0, 200 or 800 also feed lcTotalEmpenhadoXLS. Its realised total
                ' is used later to compute the balance still to apply.
                If snpRelatorio("categoria").Value = 200 Or snpRelatorio("categoria").Value = 800 Or snpRelatorio("categoria").Value = 0 Then
                    lcTotalDotacaoXLS = lcTotalDotacaoXLS + If(IsNull(snpRelatorio("vlPrevisao").Value), 0, snpRelatorio("vlPrevisao").Value)
                    lcTotalEmpenhadoXLS = lcTotalEmpenhadoXLS + If(IsNull(snpRelatorio("vlrealizada").Value), 0, snpRelatorio("vlrealizada").Value)
                End If


                snpRelatorio.MoveNext()

            Loop

            'Imprimir a  Ultima Linha
            If lcCategoria = 200 Or lcCategoria = 800 Then
                ' The last group never meets a category change inside the loop, so it is written
                ' here. Its description always comes from the lookup. If snpRelatorio is empty,
                ' this still writes one line for category 0 with zero amounts.
                lcRecuo = 1
            ElseIf lcCategoria = 220 Or lcCategoria = 820 Then
                lcRecuo = 2
            Else
                lcRecuo = 3
            End If
            subXLSImprimeCelula(funProcuraDescricaoNaturezaReceita(lcCategoria), locLinhaXLS, If(Not glfGeracaoRelatorio, 1, lcRecuo), "E", TAMANHO_FONTE, , , , , , , , , , VB6Methods.Str6(lcCategoria))
            subXLSAgrupaCelulas(locLinhaXLS, lcRecuo, locLinhaXLS, 3)
            subXLSImprimeCelula(lcDotacaoXLS / locMilhares, locLinhaXLS, 4, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcEmpenhadoXLS / locMilhares, locLinhaXLS, 5, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
            subXLSImprimeCelula((lcDotacaoXLS - lcEmpenhadoXLS) / locMilhares, locLinhaXLS, 10, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)
            ' A top border closes the revenue section under its last line.
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaSuperior, -4138, , , -4138)

            'Mudar quadro XLS
            subXLSPulaLinha(1, locLinhaXLS)

            '-----------------------------------------------------------------------------------------------
            'PREENCHER COLUNAS
            glfQuadroXLS = 0
            ' Expense header occupying four rows. The section label is merged from this row down
            ' three more in columns 1 to 3, and the rows below carry the continuation of each
            ' column title and the letter references.
            subXLSImprimeCelula("DOTAÇÃO ATUALIZADA", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DESPESAS", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DESPESAS", locLinhaXLS, 6, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DESPESAS", locLinhaXLS, 7, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DESPESAS", locLinhaXLS, 8, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DESPESAS", locLinhaXLS, 1, "C", TAMANHO_FONTE, XL_ESTILO.enuXLNegrito Or XL_ESTILO.enuXLSublinhado, , , enuIndiceCores.enuXLAzulClaroNeutro, "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 3, 3)
            subXLSImprimeCelula("PAGAMENTO", locLinhaXLS, 9, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("SALDO", locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("EMPENHADAS", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("LIQUIDADAS", locLinhaXLS, 6, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("PAGAS", locLinhaXLS, 7, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)

            subXLSImprimeCelula("INSCRITAS EM RESTOS A", locLinhaXLS, 8, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("DE RESTOS A PAGAR", locLinhaXLS, 9, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 6, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 7, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("PAGAR NÃO PROCESSADOS", locLinhaXLS, 8, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 9, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("(d)", locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            ' From 2017 the committed column gets the letter (e) and later letters shift by one.
            ' The balance formula therefore reads (h)=(d-e) from 2017 and (g)=(d-e) before.
            If glbExercicio >= 2017 Then subXLSImprimeCelula("(e)", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro) Else subXLSImprimeCelula("", locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 6, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula(If(glbExercicio >= 2017, "(f)", "(e)"), locLinhaXLS, 7, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula("", locLinhaXLS, 8, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula(If(glbExercicio >= 2017, "(g)", "(f)"), locLinhaXLS, 9, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula(If(glbExercicio >= 2017, "(h)=(d-e)", "(g)=(d-e)"), locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            ' The border covers the four header rows just written.
            subXLSPoeBordas(locLinhaXLS - 4, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaTotal, -4138, , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            'Totais de Despesas de Capital
            lcBuscaDespesa.LoadFromContainer(funBuscaValorTotalDespesasCapital(Val(glfDtMesFinal)), "", False)
            ' Totals for capital-expense natureza groups 4, 5 and 6 outside RPPS units, read from
            ' the one-row container that funBuscaValorTotalDespesasCapital returns.
            lcValorLinha(COL_DOTACAO_ATUALIZADA) = lcBuscaDespesa.FieldByName("vlDotacaoAtualizada").AsCurrency
            lcValorLinha(COL_LIQUIDADAS) = lcBuscaDespesa.FieldByName("vlLiquidado").AsCurrency
            lcValorLinha(COL_EMPENHADAS) = lcBuscaDespesa.FieldByName("vlEmpenhado").AsCurrency
            lcValorLinha(COL_PAGAS) = lcBuscaDespesa.FieldByName("vlPago").AsCurrency
            ' Restos a pagar paid in the period for categories 4, 5 and 6, excluding RPPS units.
            lcValorLinha(COL_PAGAMENTO_RAP) = funBuscaValorPagamentoRAP(glfDtMesFinal, "4,5,6", False)
            'Restos a Pagar Não Processados
            If Val(glfDtMesFinal) = 12 Then
                ' Restos a pagar não processados are reported only when the final month is 12;
                ' every other month shows 0.
                lcValorLinha(COL_RAP_NAO_PROCESSADOS) = lcBuscaDespesa.FieldByName("vlRestosPagarNaoProcessados").AsCurrency
            Else
                lcValorLinha(COL_RAP_NAO_PROCESSADOS) = 0
            End If
            'Saldo a Executar 
            lcValorLinha(COL_SALDO_EXECUTAR) = lcValorLinha(COL_DOTACAO_ATUALIZADA) - lcValorLinha(COL_EMPENHADAS)
            ' The remaining balance is dotação atualizada minus empenhado. For example, 500,000
            ' minus 320,000 gives 180,000. The holder is released because a new one is created for
            ' the RPPS query.
            lcBuscaDespesa = Nothing

            ' Line (II) is left without amounts here; the combined totals are written back onto it
            ' once the RPPS values are known.
            subXLSImprimeCelula("APLICAÇÃO DOS RECURSOS DA ALIENAÇÃO DE ATIVOS (II)", locLinhaXLS, 1, "E", TAMANHO_FONTE)
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)


            subXLSImprimeCelula(If(glbExercicio <= 2016, "DESPESAS DE CAPITAL", "Despesas de Capital"), locLinhaXLS, 1, "E", TAMANHO_FONTE)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

            subXLSImprimeCelula(lcValorLinha(COL_DOTACAO_ATUALIZADA) / locMilhares, locLinhaXLS, COL_DESPESAS_DOTACAO_ATUALIZADA, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            ' The committed capital-expense value is also stored for
            ' ObterValorAplicacaoRecursoAteBim.
            glfAplicacaoAteBim = lcValorLinha(COL_EMPENHADAS)
            subXLSImprimeCelula(ObterValorAplicacaoRecursoAteBim / locMilhares, locLinhaXLS, COL_DESPESAS_EMPENHADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_LIQUIDADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_LIQUIDADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_PAGAS) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_RAP_NAO_PROCESSADOS) / locMilhares, locLinhaXLS, COL_DESPESAS_RESTOS_A_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_PAGAMENTO_RAP) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_SALDO_EXECUTAR) / locMilhares, locLinhaXLS, COL_DESPESAS_SALDO_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            ' In container mode, the breakdown lines below go to the table selected by value 2.
            glfQuadroXLS = 2 'Antigo Quadro 2

            For lcCont_Table = 4 To 6
                'Várias UG'S menos UG'S RPPS

                glbSQL = "SELECT "
                ' One query per natureza level-two value 4, 5 and 6 from the loop counter. It uses
                ' the same sums and filters as funBuscaValorTotalDespesasCapital, narrowed to that
                ' single value and still excluding RPPS units.
                glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
                glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
                glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados, "
                glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado ELSE 0 END), 0) AS vlEmpenhado, "
                glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlPago ELSE 0 END), 0) AS vlPago "

                glbSQL = glbSQL & "FROM RelLRFGastosSaude "
                glbSQL = glbSQL & "INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DESPESA ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                glbSQL = glbSQL & "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
                glbSQL = glbSQL & "Where RelLRFGastosSaude.idTipo = 9 "
                glbSQL = glbSQL & "AND RelLRFGastosSaude.idNivel = 1 "
                glbSQL = glbSQL & "AND dbo.Funretornanivel(DESPESA.cdNaturezaDespesa, 1) = 4 "
                glbSQL = glbSQL & "AND dbo.Funretornanivel(DESPESA.cdNaturezaDespesa, 2) = " & lcCont_Table
                glbSQL = glbSQL & "AND DESPESA.cdUnidadeGestora NOT IN (SELECT UnidadeGestora.cdUnidadeGestora FROM UnidadeGestora WHERE idRPPS = 'S') "


                ' If this query cannot be opened, the rest of the report is skipped and control
                ' jumps to the step that restores the mouse pointer.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, lcsnpDespesas) Then GoTo EndFunImprimeXLS

                lcValorLinhaAux(COL_DOTACAO_ATUALIZADA) = lcsnpDespesas("vlDotacaoAtualizada").Value
                lcValorLinhaAux(COL_LIQUIDADAS) = lcsnpDespesas("vlLiquidado").Value
                lcValorLinhaAux(COL_EMPENHADAS) = lcsnpDespesas("vlEmpenhado").Value
                lcValorLinhaAux(COL_PAGAS) = lcsnpDespesas("vlPago").Value
                ' The loop counter is passed as the category list, so restos a pagar are counted
                ' for that single second digit.
                lcValorLinhaAux(COL_PAGAMENTO_RAP) = funBuscaValorPagamentoRAP(glfDtMesFinal, lcCont_Table, False)
                If Val(glfDtMesFinal) = 12 Then
                    lcValorLinhaAux(COL_RAP_NAO_PROCESSADOS) = lcsnpDespesas("VlRestosPagarNaoProcessados").Value
                Else
                    lcValorLinhaAux(COL_RAP_NAO_PROCESSADOS) = 0
                End If
                lcValorLinhaAux(COL_SALDO_EXECUTAR) = lcValorLinhaAux(COL_DOTACAO_ATUALIZADA) - lcValorLinhaAux(COL_EMPENHADAS)

                lcsnpDespesas.Close()

                ' The query has already run, so funProcuraDescricaoNaturezaDespesa may overwrite
                ' glbSQL safely. The row id is "4", the counter and "0"; for example 440. In
                ' container mode the label goes to column 1 so the id is stored.
                subXLSImprimeCelula(funProcuraDescricaoNaturezaDespesa("4" & lcCont_Table), locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", TAMANHO_FONTE, , , , , , , , , , "4" & lcCont_Table & "0")
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSImprimeCelula(lcValorLinhaAux(COL_DOTACAO_ATUALIZADA) / locMilhares, locLinhaXLS, COL_DESPESAS_DOTACAO_ATUALIZADA, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_EMPENHADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_EMPENHADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_LIQUIDADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_LIQUIDADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_PAGAS) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_RAP_NAO_PROCESSADOS) / locMilhares, locLinhaXLS, COL_DESPESAS_RESTOS_A_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_PAGAMENTO_RAP) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(lcValorLinhaAux(COL_SALDO_EXECUTAR) / locMilhares, locLinhaXLS, COL_DESPESAS_SALDO_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSPulaLinha(1, locLinhaXLS)

                subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            Next lcCont_Table

            ''''''''''''''''''''''''''''''' IMPRIMIR DESPESAS RPPS
            VB6SpecialMethods.AutoNew6(lcBuscaDespesa)
            ' Values for RPPS units follow. The query picks the natureza codes by exercise inside
            ' funBuscaValorTotalRPPS, and restos a pagar use categories 4, 5 and 6 restricted to
            ' RPPS units.
            lcBuscaDespesa.LoadFromContainer(funBuscaValorTotalRPPS(Val(glfDtMesFinal)), "", False)
            lcValorPALinhaRPPS(COL_DOTACAO_ATUALIZADA) = lcBuscaDespesa.FieldByName("vlDotacaoAtualizada").AsCurrency
            lcValorPALinhaRPPS(COL_LIQUIDADAS) = lcBuscaDespesa.FieldByName("vlLiquidado").AsCurrency
            lcValorPALinhaRPPS(COL_EMPENHADAS) = lcBuscaDespesa.FieldByName("vlEmpenhado").AsCurrency
            lcValorPALinhaRPPS(COL_PAGAS) = lcBuscaDespesa.FieldByName("vlPago").AsCurrency
            lcValorPALinhaRPPS(COL_PAGAMENTO_RAP) = funBuscaValorPagamentoRAP(glfDtMesFinal, "4,5,6", True)
            'Restos a Pagar Não Processados
            If Val(glfDtMesFinal) = 12 Then
                lcValorPALinhaRPPS(COL_RAP_NAO_PROCESSADOS) = lcBuscaDespesa.FieldByName("VlRestosPagarNaoProcessados").AsCurrency
            Else
                lcValorPALinhaRPPS(COL_RAP_NAO_PROCESSADOS) = 0
            End If
            'Saldo a Executar 
            lcValorPALinhaRPPS(COL_SALDO_EXECUTAR) = lcValorPALinhaRPPS(COL_DOTACAO_ATUALIZADA) - lcValorPALinhaRPPS(COL_EMPENHADAS)
            lcBuscaDespesa = Nothing

            ' The RPPS header line and the Regime Próprio line below show the same values; before
            ' 2017 a zero Regime Geral line is placed between them.
            subXLSImprimeCelula(If(glbExercicio <= 2016, "DESPESAS CORRENTES DOS REGIMES DE PREVIDÊNCIA", "Despesas Correntes dos Regimes de Previdência"), locLinhaXLS, 1, "E", TAMANHO_FONTE, , , , , , , , , , "400") '400
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_DOTACAO_ATUALIZADA) / locMilhares, locLinhaXLS, COL_DESPESAS_DOTACAO_ATUALIZADA, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_EMPENHADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_EMPENHADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_LIQUIDADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_LIQUIDADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_PAGAS) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_RAP_NAO_PROCESSADOS) / locMilhares, locLinhaXLS, COL_DESPESAS_RESTOS_A_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_PAGAMENTO_RAP) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_SALDO_EXECUTAR) / locMilhares, locLinhaXLS, COL_DESPESAS_SALDO_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)
            'Imprime Regime Geral 
            If glbExercicio <= 2016 Then
                ' Before 2017 a Regime Geral line with zeros in every amount column is added. It
                ' is one more row, so the total row lies eight rows back instead of seven.
                subXLSImprimeCelula("Regime Geral da Previdência Social", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", TAMANHO_FONTE, , , , , , , , , , "480")
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                subXLSImprimeCelula(0, locLinhaXLS, 4, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(0, locLinhaXLS, 6, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

                subXLSImprimeCelula(0, locLinhaXLS, 8, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                subXLSImprimeCelula(0, locLinhaXLS, 9, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

                subXLSImprimeCelula(0, locLinhaXLS, 10, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

                subXLSPulaLinha(1, locLinhaXLS)

                subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)
            End If

            'Imprime Regime Próprio
            subXLSImprimeCelula(If(glbExercicio <= 2016, "Regime Próprio de Previdência dos Servidores", "Regime Próprio dos Servidores Públicos"), locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", TAMANHO_FONTE, , , , , , , , , , "490")
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_DOTACAO_ATUALIZADA) / locMilhares, locLinhaXLS, COL_DESPESAS_DOTACAO_ATUALIZADA, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_EMPENHADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_EMPENHADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_LIQUIDADAS) / locMilhares, locLinhaXLS, COL_DESPESAS_LIQUIDADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_PAGAS) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_RAP_NAO_PROCESSADOS) / locMilhares, locLinhaXLS, COL_DESPESAS_RESTOS_A_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_PAGAMENTO_RAP) / locMilhares, locLinhaXLS, COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorPALinhaRPPS(COL_SALDO_EXECUTAR) / locMilhares, locLinhaXLS, COL_DESPESAS_SALDO_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 10, , , , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'Imprime Totais Despesas Capitais + RPPS
            glfQuadroXLS = 0

            'Monta o Total
            lcValorLinha(COL_DOTACAO_ATUALIZADA) += lcValorPALinhaRPPS(COL_DOTACAO_ATUALIZADA)
            ' Each combined total is the capital-expense value plus the RPPS value. For example, a
            ' dotação of 500,000 plus 120,000 gives 620,000.
            lcValorLinha(COL_EMPENHADAS) += lcValorPALinhaRPPS(COL_EMPENHADAS)
            lcValorLinha(COL_LIQUIDADAS) += lcValorPALinhaRPPS(COL_LIQUIDADAS)
            lcValorLinha(COL_PAGAS) += lcValorPALinhaRPPS(COL_PAGAS)

            lcValorLinha(COL_RAP_NAO_PROCESSADOS) += lcValorPALinhaRPPS(COL_RAP_NAO_PROCESSADOS)
            lcValorLinha(COL_PAGAMENTO_RAP) += lcValorPALinhaRPPS(COL_PAGAMENTO_RAP)
            lcValorLinha(COL_SALDO_EXECUTAR) += lcValorPALinhaRPPS(COL_SALDO_EXECUTAR)

            'Imprime
            'TOTAL
            subXLSImprimeCelula(lcValorLinha(COL_DOTACAO_ATUALIZADA) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_DOTACAO_ATUALIZADA, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            ' The totals go back onto line (II). From 2017 the rows after it are capital, three
            ' breakdown lines, the RPPS header and Regime Próprio, so (II) sits seven rows above
            ' the counter, or eight with the older Regime Geral line. In container mode the row is
            ' not used by subInsereContainer.
            subXLSImprimeCelula(lcValorLinha(COL_EMPENHADAS) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_EMPENHADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_LIQUIDADAS) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_LIQUIDADAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_PAGAS) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_PAGAS, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            subXLSImprimeCelula(lcValorLinha(COL_RAP_NAO_PROCESSADOS) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_RESTOS_A_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSImprimeCelula(lcValorLinha(COL_PAGAMENTO_RAP) / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_PAGAMENTO_RESTOS_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            'Saldo A Executar
            glfAplicacaoARealizar = lcValorLinha(COL_SALDO_EXECUTAR)
            ' The combined remaining balance is also kept for
            ' ObterValorAplicacaoRecursoSaldoARealizar.
            subXLSImprimeCelula(ObterValorAplicacaoRecursoSaldoARealizar / locMilhares, locLinhaXLS - If(glbExercicio <= 2016, 8, 7), COL_DESPESAS_SALDO_PAGAR, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            ' A top border closes the expense section under its last line.
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaSuperior, -4138, , , -4138)

            subXLSPulaLinha(1, locLinhaXLS)

            'Abre Quadro Saldos
            subXLSImprimeCelula("SALDO FINANCEIRO A APLICAR", locLinhaXLS, 1, "C", TAMANHO_FONTE, XL_ESTILO.enuXLNegrito Or XL_ESTILO.enuXLSublinhado, , , enuIndiceCores.enuXLAzulClaroNeutro, "C")
            ' The balance section header spans two rows. Column 4 shows the previous year and the
            ' merged columns 5 to 9 show the movement year.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 3)

            subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)

            subXLSImprimeCelula("SALDO ATUAL", locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula(If(glbExercicio >= 2017, "(i)", "(h)"), locLinhaXLS, 4, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            ' The labels state the formula computed below: the current-year balance is realised
            ' revenue minus paid expenses and restos a pagar paid, and the current balance adds
            ' the previous year.
            subXLSImprimeCelula(If(glbExercicio >= 2017, "(j) = (Ib - (IIf + IIg))", "(i) = (Ib – (IIe+ IIf))"), locLinhaXLS, 5, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)
            subXLSImprimeCelula(If(glbExercicio >= 2017, "(k) = (IIIi + IIIj)", "(j) = (IIIh + IIIi)"), locLinhaXLS, 10, "C", TAMANHO_FONTE, , , , enuIndiceCores.enuXLAzulClaroNeutro)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, , True)

            ' The balance line goes to the table selected by value 3 in container mode.
            glfQuadroXLS = 3
            subXLSImprimeCelula("VALOR (III)", locLinhaXLS, 1, "E", TAMANHO_FONTE, , , , , , , , , , "500") '500
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaSuperior, -4138)
            lcDotacaoXLS = 0
            lcEmpenhadoXLS = 0
            glbSQL = "Select cdNivel, SUM(vlDotacaoAtualizada) AS VlAnterior "

            ' The previous-year balance comes from RelLRFAlienacaoAtivo, summed for the year
            ' before the movement year at the single level filtered here.
            glbSQL = glbSQL & "From RelLRFAlienacaoAtivo Where dtAno = " & Year(VariaveisGlobais.glbDtMovimento) - 1 & " AND cdNivel = 99 "
            glbSQL = glbSQL & "GROUP BY cdNivel"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, lcsnpDespesas) Then Exit Function

            ' Grouping by that single level yields at most one row. With no row, column 4 is never
            ' written and lcDotacaoXLS keeps the 0 set above.
            Do Until lcsnpDespesas.EOF
                lcDotacaoXLS = If(IsNull(lcsnpDespesas("VlAnterior").Value), 0, lcsnpDespesas("VlAnterior").Value)
                subXLSImprimeCelula(lcDotacaoXLS / locMilhares, locLinhaXLS, 4, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
                lcsnpDespesas.MoveNext()
            Loop
            lcsnpDespesas.Close()

            ' Despite their names, these two locals hold the combined paid expenses and the
            ' combined restos a pagar paid.
            lcLiquidadas = lcValorLinha(COL_PAGAS)
            lcvlReceitaCorrenteIntraOrcamentaria = lcValorLinha(COL_PAGAMENTO_RAP)
            ' Current-year balance is total realised revenue minus those two values. For example,
            ' 100,000 realised, 60,000 paid and 10,000 restos paid give 30,000.
            lcEmpenhadoXLS = lcTotalEmpenhadoXLS - (lcLiquidadas + lcvlReceitaCorrenteIntraOrcamentaria)

            'Saldo a Executar
            subXLSImprimeCelula(lcEmpenhadoXLS / locMilhares, locLinhaXLS, 5, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 9)

            ' Current balance is previous year plus current year; with 5,000 carried over and the
            ' 30,000 above, column 10 shows 35,000.
            subXLSImprimeCelula((lcDotacaoXLS + lcEmpenhadoXLS) / locMilhares, locLinhaXLS, 10, "D", TAMANHO_FONTE, , , , , , locMascaraXLS)

            glfQuadroXLS = 0
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 10, XL_BORDAEXTERNA.enuXLBordaTotal, -4138, , XL_BORDAINTERNA.enuXLBordaInternaVertical, -4138)

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 10, , True)

            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

            ' Without a destination recordset, supCreateRecordset leaves the result in the shared
            ' glbSnapShot read below.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then
                ' Closing text from the report's parameters is printed only when it is non-blank
                ' after trimming. It is justified and merged over columns 1 to 7.
                If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                    subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), locLinhaXLS, 1, "J", TAMANHO_FONTE, , , , , "S", , , True)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, , True)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If
            glbSnapShot.Close()

            '--------------------------------------
            If glfGeracaoRelatorio = True Then

                ' The managing unit is glbCdUgCriacao for UNI or UG accounting, and 9999
                ' otherwise. The final comments are printed only when this call returns False.
                If Not fugImprimeInformacaoAdicionalRelatorio(If(glbFormaContabilizacao = enuTipoBaseDados.enuUNI Or glbFormaContabilizacao = enuTipoBaseDados.enuUG, glbCdUgCriacao, 9999), glfCdRelatorio, enuTipoSaidaRelatorio.enuExcel,
                    VB6Methods.CDate6("01/" & glfDtMesFinal & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), locLinhaXLS,
                    10, Nothing, 0, enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) Then

                    ImprimeComentarioFinal()

                End If
                ' The row counter is reused as a column index because all rows are written.
                ' Columns 1 and 2 get width 1 and act as indent steps for the descriptions, column
                ' 3 gets 32, and the rest are auto-fitted.
                For locLinhaXLS = 1 To 10
                    If locLinhaXLS = 1 Or locLinhaXLS = 2 Then
                        subXLSAjustaColuna(locLinhaXLS, 1)
                    ElseIf locLinhaXLS = 3 Then
                        subXLSAjustaColuna(locLinhaXLS, 32)
                    Else
                        subXLSAjustaColuna(locLinhaXLS)

                    End If
                Next

                ' Margins and orientation come from the global print settings before the workbook
                ' is finalised with the global page-break option.
                subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 105)
                subXLSFinalizaRelatorio(glbQuebraPagina)
            End If
            '--------------------------------------
EndFunImprimeXLS:
            ' Reached by normal flow and by the jump after a failed expense query, so the
            ' hourglass pointer is restored in both cases.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception ends the run with a critical message built from the translated error.
            supSMsgBox(supRetornaErroTraduzido(Err, True), VBRUN.VbMsgBoxStyle.vbCritical)
        End Try

    End Function

    ''' <summary>FUNÇÃO QUE RETORNA A DESCRIÇÃO DO NÍVEL PASSADO NO PARÂMETRO PARCATEGORIA</summary>
    ''' <param name="parCategoria">Usamos o código da receita para fazer a pesquisa!</param>
    Private Function funProcuraDescricaoNaturezaReceita(ByVal parCategoria) As String
        ' From 2019, categories 221, 222, 223 and 999 get fixed captions without a query. Other
        ' codes are turned into a dotted natureza prefix and looked up in
        ' DATAVIEW_NATUREZA_RECEITA.
        Dim LCSQL As String
        Dim lcString As String

        'Verifica se é ano maior ou igual a 2019
        If (glbExercicio >= 2019) Then

            'RECEITA DE ALIENACAO BENS MOVEIS
            If parCategoria = 221 Then
                Return "Receita de Alienação de Bens Móveis"
            End If

            'RECEITA DE ALIENACAO BENS IMOVEIS
            If parCategoria = 222 Then
                Return "Receita de Alienação de Bens Imóveis"
            End If

            'RECEITA DE ALIENACAO BENS INTANGIVEIS
            If parCategoria = 223 Then
                Return "Receita de Alienação de Bens Intangíveis"
            End If

            'RECEITA DE RENDIMENTOS APLICACOES FINANCEIRAS IDTIPO=3
            If parCategoria = 999 Then
                Return "Receita de Rendimentos de Aplicações Financeiras"
            End If
        End If

        LCSQL = "Select dsNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA WHERE "

        ' The digits of the category become a dotted prefix compared with the start of the
        ' natureza code. "221" becomes '2.2.1' against the first five characters, "22" becomes
        ' '2.2' against three, and "2" is compared with the first character.
        If VB6Methods.Len6(Trim(parCategoria)) = 3 Then
            LCSQL = LCSQL & " LEFT(CDNATUREZARECEITA,5) = '" & Mid(parCategoria, 1, 1) & "." & Mid(parCategoria, 2, 1) & "." & Mid(parCategoria, 3, 1) & "'"
        ElseIf VB6Methods.Len6(Trim(parCategoria)) = 2 Then
            LCSQL = LCSQL & " LEFT(CDNATUREZARECEITA,3) = '" & Mid(parCategoria, 1, 1) & "." & Mid(parCategoria, 2, 1) & "'"
        ElseIf VB6Methods.Len6(Trim(parCategoria)) = 1 Then
            LCSQL = LCSQL & " LEFT(CDNATUREZARECEITA,1) = '" & Mid(parCategoria, 1, 1) & "'"
        End If

        ' supValorSQL returns the single description column of the query result.
        lcString = supValorSQL(LCSQL, 512, glbDatabaseMvtoODBC, "dsNaturezaReceita", "")

        funProcuraDescricaoNaturezaReceita = lcString
    End Function

    ''' <summary>FUNÇÃO QUE RETORNA A DESCRIÇÃO DO NÍVEL PASSADO NO PARÂMETRO PARCATEGORIA</summary>
    ''' <param name="parCategoria">Usamos o código da despesa para fazer a pesquisa!</param>
    Private Function funProcuraDescricaoNaturezaDespesa(ByVal parCategoria) As String
        ' From 2020, "44", "45" and "46" get fixed captions. Other codes of one or two digits are
        ' looked up by dotted prefix in DATAVIEW_NATUREZA_Despesa, and the result is "" when
        ' nothing matches.
        Dim lcString As String

        Dim lcfrsDescrCategoria As DAORecordset

        'Verifica se o exercicio e maior ou igual ao 2020
        If (glbExercicio >= 2020) Then
            'INVESTIMENTOS
            If parCategoria = "44" Then
                Return "Investimentos"
            End If
            'INVERSOES FINANCEIRAS
            If parCategoria = "45" Then
                Return "Inversões Financeiras"
            End If
            'AMORTIZACACO DIVIDA
            If parCategoria = "46" Then
                Return "Amortização da Dívida"
            End If
        End If

        ' This builds its query in the shared glbSQL, so it must not be called while another
        ' caller still needs that text.
        glbSQL = "Select dsNaturezaDespesa FROM DATAVIEW_NATUREZA_Despesa WHERE "

        If VB6Methods.Len6(Trim(parCategoria)) = 2 Then
            glbSQL = glbSQL & " LEFT(CDNATUREZADespesa,3) = '" & Mid(parCategoria, 1, 1) & "." & Mid(parCategoria, 2, 1) & "'"
        ElseIf VB6Methods.Len6(Trim(parCategoria)) = 1 Then
            glbSQL = glbSQL & " LEFT(CDNATUREZADespesa,1) = '" & Mid(parCategoria, 1, 1) & "'"
        End If

        ' Not applied to a True result gives False, and False equals 0, so the block runs only
        ' when the recordset was opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, lcfrsDescrCategoria)) = 0 Then

            If lcfrsDescrCategoria.EOF Then
                lcString = ""
            Else
                lcString = lcfrsDescrCategoria("dsNaturezaDespesa").Value
            End If

            lcfrsDescrCategoria.Close()

        End If
        funProcuraDescricaoNaturezaDespesa = lcString

    End Function


    ''' <summary>
    ''' Returns a one-row container of period sums for capital expenses outside RPPS units. An
    ''' expense counts when it is linked in RelLRFGastosSaude by idTipo 9 at level 1, its natureza
    ''' level one is 4 and its level two is 4, 5 or 6.
    ''' </summary>
    Private Function funBuscaValorTotalDespesasCapital(ByVal parMes As Short) As clsContainer

        Dim lcSql As String
        Dim lcContainerDespesa As clsContainer
        lcSql = "SELECT "

        lcContainerDespesa = New clsContainer()

        ' Dotação atualizada is orçado plus suplementado plus crédito especial plus crédito
        ' extraordinário minus redução. For example, 1,000 + 200 + 50 + 0 − 100 gives 1,150.
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
        ' Não processados is net committed minus liquidated, and net committed is empenhado minus
        ' anulado. With 900 committed, 100 cancelled and 600 liquidated, that gives 200 and 800.
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado ELSE 0 END), 0) AS vlEmpenhado, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(parMes) & " THEN SALDODESPESA.vlPago ELSE 0 END), 0) AS vlPago "

        lcSql = lcSql & "FROM RelLRFGastosSaude "
        lcSql = lcSql & "INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DESPESA ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
        lcSql = lcSql & "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
        lcSql = lcSql & "Where RelLRFGastosSaude.idTipo = 9 "
        lcSql = lcSql & "AND RelLRFGastosSaude.idNivel = 1 "
        lcSql = lcSql & "AND dbo.Funretornanivel(DESPESA.cdNaturezaDespesa, 1) = 4 "
        lcSql = lcSql & "AND dbo.Funretornanivel(DESPESA.cdNaturezaDespesa, 2) IN (4, 5, 6) "
        ' Units flagged idRPPS = 'S' are left out; funBuscaValorTotalRPPS covers them separately.
        lcSql = lcSql & "AND DESPESA.cdUnidadeGestora NOT IN (SELECT UnidadeGestora.cdUnidadeGestora FROM UnidadeGestora WHERE idRPPS = 'S') "


        ' COALESCE on each aggregate gives 0 instead of NULL when nothing matches, so the caller
        ' can read every field as currency.
        lcContainerDespesa.LoadFromSQL(lcSql, glbDatabaseMvtoODBC, 0, False)
        funBuscaValorTotalDespesasCapital = lcContainerDespesa

    End Function

    ''' <summary>
    ''' Sums restos a pagar paid in the exercise up to parMes for commitments linked to asset
    ''' disposal. parINcdCategoriaRestos is inlined as an IN list of second digits, for example
    ''' "4,5,6" or a single value. parConsiderarRPPS switches between counting only RPPS units and
    ''' excluding them.
    ''' </summary>
    Private Function funBuscaValorPagamentoRAP(parMes As Short, parINcdCategoriaRestos As String, parConsiderarRPPS As Boolean) As Decimal
        Dim lcSQL As String
        Dim lcVlPagamentoRAP As Decimal
        Dim lcContainer As DAORecordset

        lcSQL = ""
        ' Each movement adds paid minus reversals. Retentions minus reversals are added too when
        ' inMovimentoRestos is 0. For example, 1,000 paid and 50 retained give 1,050 in that case
        ' and 1,000 otherwise.
        lcSQL = lcSQL & " SELECT COALESCE(SUM(SER.vlPagoMenosEstorno + CASE  "
        lcSQL = lcSQL & "        WHEN SER.inMovimentoRestos = 0 "
        lcSQL = lcSQL & "           THEN SER.vlRetencaoMenosEstorno "
        lcSQL = lcSQL & "        ELSE 0 "
        lcSQL = lcSQL & "        END),0) AS vlPagamentoRAP "
        lcSQL = lcSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        lcSQL = lcSQL & " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = SER.cdUnidadeGestora "
        lcSQL = lcSQL & "  AND EMPENHO.dtAnoEmissao = SER.dtAnoEmissao "
        lcSQL = lcSQL & "  AND EMPENHO.nrEmpenho = SER.nrEmpenho "
        lcSQL = lcSQL & " WHERE SER.dtAnoMovimento = " & glbExercicio
        lcSQL = lcSQL & "  AND MONTH(dtMovimento) <= " & Val(parMes)
        lcSQL = lcSQL & "  AND idAlienacaoAtivos = -1 "
        lcSQL = lcSQL & "  AND LEFT(EMPENHO.cdCategoriaRestos, 1) = 4 "
        ' The restos category is formatted as a whole number and its second character is tested.
        ' Combined with the first character being 4, this selects, for example, 45 when the list
        ' holds 5.
        lcSQL = lcSQL & "  AND SUBSTRING(CONVERT(VARCHAR, CONVERT(DECIMAL(20), EMPENHO.cdCategoriaRestos)), 2, 1) IN (" & parINcdCategoriaRestos & ") "
        If parConsiderarRPPS = True Then
            lcSQL = lcSQL & "  AND SER.cdUnidadeGestora IN ( "
        Else
            lcSQL = lcSQL & "  AND SER.cdUnidadeGestora NOT IN ( "
        End If
        lcSQL = lcSQL & "     SELECT UnidadeGestora.cdUnidadeGestora "
        lcSQL = lcSQL & "     FROM UnidadeGestora "
        lcSQL = lcSQL & "     WHERE idRPPS = 'S' "
        lcSQL = lcSQL & "     ) "

        supConsultaSQL(lcSQL, 0, glbDatabaseMvtoODBC, lcContainer)

        ' An aggregate query returns one row, and COALESCE makes its value 0 when nothing matches.
        ' The Decimal local also starts at 0.
        If lcContainer.EOF = False Then
            lcVlPagamentoRAP = lcContainer("vlPagamentoRAP").Value
        End If
        lcContainer.Close()

        funBuscaValorPagamentoRAP = lcVlPagamentoRAP
    End Function
    ''' <summary>
    ''' Same period sums as the capital-expense query, but only for RPPS units.
    ''' </summary>
    Private Function funBuscaValorTotalRPPS(parMes As Short) As clsContainer

        Dim lcContainerDespesa As New clsContainer
        Dim lcSql As String

        lcSql = "SELECT "

        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado ELSE 0 END), 0) AS vlEmpenhado, "
        lcSql = lcSql & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & parMes & " THEN SALDODESPESA.vlPago ELSE 0 END), 0) AS vlPago "

        lcSql = lcSql & "FROM RelLRFGastosSaude "
        lcSql = lcSql & "INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
        lcSql = lcSql & "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
        lcSql = lcSql & "Where RelLRFGastosSaude.idTipo = 9 "
        lcSql = lcSql & "AND RelLRFGastosSaude.idNivel = 1 "

        ' From 2020 the expenses are chosen by a fixed list of twelve-character natureza prefixes;
        ' before that, by the natureza groups 4.4, 4.5 and 4.6.
        If glbExercicio >= 2020 Then
            lcSql = lcSql & "AND (SUBSTRING(Despesa.cdNaturezaDespesa,1,12) IN ('3.1.90.01.00','3.1.90.03.00','3.1.90.05.00','3.1.90.91.00',"
            lcSql = lcSql & "                                                   '3.1.90.92.00','3.1.90.94.00','3.1.91.13.08','3.1.91.13.10',"
            lcSql = lcSql & "                                                   '3.1.91.13.11','3.1.91.13.12','3.1.91.13.20','3.1.91.13.21',"
            lcSql = lcSql & "                                                   '3.1.91.13.22','3.1.91.13.23','3.3.91.97.00'))"
        Else
            lcSql = lcSql & "AND (SUBSTRING(Despesa.cdNaturezaDespesa,1, 3) IN ('4.4','4.5','4.6'))"
        End If

        ' This is the mirror of the exclusion in the capital-expense query, so together the two
        ' cover every unit once.
        lcSql = lcSql & "AND DESPESA.cdUnidadeGestora IN (SELECT  UnidadeGestora.cdUnidadeGestora FROM UnidadeGestora WHERE idRPPS = 'S') "

        lcContainerDespesa.LoadFromSQL(lcSql, glbDatabaseMvtoODBC, 0, False)

        funBuscaValorTotalRPPS = lcContainerDespesa

    End Function


    ''' <summary>
    ''' Appends up to three caller-supplied comments below the report, each on its own row merged
    ''' over columns 1 to 7. It is skipped when the footer flag is "N" or all three comments are
    ''' blank. Blank comments are omitted without leaving an empty row.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        ' Se o parametro glfIdImprimeRodape = N, não imprime o item
        '    E se todos os comentários estiverem vazio, não imprime
        If glfIdImprimeRodape <> "N" Then
            If Not (Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "") Then

                Dim lcContador As Short

                ' For a glfNrSaltoLinhas of 0 the loop does not run and the first comment follows
                ' directly.
                For lcContador = 1 To glfNrSaltoLinhas
                    subXLSPulaLinha(1, locLinhaXLS)
                Next

                If Trim(glfDsComentario1) <> "" Then
                    subXLSImprimeCelula(glfDsComentario1, locLinhaXLS, 1, "E", TAMANHO_FONTE)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                If Trim(glfDsComentario2) <> "" Then
                    subXLSImprimeCelula(glfDsComentario2, locLinhaXLS, 1, "E", TAMANHO_FONTE)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                If Trim(glfDsComentario3) <> "" Then
                    subXLSImprimeCelula(glfDsComentario3, locLinhaXLS, 1, "E", TAMANHO_FONTE)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If


        End If


    End Sub
    ''' <summary>
    ''' Report mode sends the cell and all its formatting to supXLSImprimeCelula. Container mode
    ''' sends only the section, value, row, column and id to subInsereContainer, so formatting
    ''' arguments have no effect there.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Short = Nothing, Optional ByVal parEstiloFonte As XL_ESTILO = Nothing, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As enuIndiceCores = Nothing, Optional ByVal parCorFundo As enuIndiceCores = Nothing, Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = Nothing, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = Nothing, Optional ByVal parRecuo As Short = Nothing, Optional paridRegistro As String = "")

        If glfGeracaoRelatorio = True Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)
        End If

    End Sub
    ''' <summary>
    ''' Merges have no meaning for the containers, so in container mode this does nothing.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = Nothing, Optional ByVal parAutoAjustarAltura As Boolean = Nothing)

        If glfGeracaoRelatorio = True Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If

    End Sub
    ''' <summary>
    ''' In container mode the counter is advanced here directly, which keeps locLinhaXLS consistent
    ''' with report mode for the row offsets used in funImprimeXLS.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        If glfGeracaoRelatorio = True Then
            supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha += parIncremento
        End If

    End Sub
    ''' <summary>
    ''' Borders apply only to the spreadsheet.
    ''' </summary>
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parBeirada As XL_BORDAEXTERNA = Nothing, Optional ByVal parEspessura As Short = Nothing, Optional ByVal parEstiloBorda As Short = Nothing, Optional ByVal parInterna As XL_BORDAINTERNA = Nothing, Optional ByVal parEspessuraInterna As Short = Nothing, Optional ByVal parEstiloBordaInterna As Short = Nothing, Optional ByVal parCorBorda As enuIndiceCores = Nothing, Optional ByVal parCorBordaInterna As enuIndiceCores = Nothing)

        If glfGeracaoRelatorio = True Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If

    End Sub
    ''' <summary>
    ''' Column widths apply only to the spreadsheet; the default of Nothing passes a width of 0.
    ''' </summary>
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = Nothing)

        If glfGeracaoRelatorio = True Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If

    End Sub

    ''' <summary>
    ''' Page layout is forwarded only in report mode.
    ''' </summary>
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = Nothing, Optional ByVal parMargemDireita As Double = Nothing, Optional ByVal parMargemSuperior As Double = Nothing, Optional ByVal parMargemInferior As Double = Nothing, Optional ByVal parMargemCabecSuperior As Double = Nothing, Optional ByVal parMargemCabecInferior As Double = Nothing, Optional ByVal parOrientacao As Short = Nothing, Optional ByVal parReduzTamanho As Short = Nothing)

        If glfGeracaoRelatorio = True Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If

    End Sub
    ''' <summary>
    ''' Only report mode has a workbook to finalise.
    ''' </summary>
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)

        If glfGeracaoRelatorio = True Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If

    End Sub

    ''' <summary>
    ''' Routes one cell into the container chosen by glfQuadroXLS. Any cell in columns 1 to 3 opens
    ''' a new record and sets its description, so header labels also become records. Values in later
    ''' columns go into the latest opened record; parLinha is not consulted.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByRef parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, ByVal paridRegistro As String)

        ' Percent signs are removed before the numeric test. Because the parameter is received by
        ' value from subXLSImprimeCelula, the change stays local.
        parConteudo = Replace(parConteudo, "%", "")

        Select Case (parQuadroXML)

            Case enuQuadro.enuReceitas
                ' Revenue records: column 4 goes to field 2 (PrevisaoAtualizada), column 5 to
                ' field 3 (ReceitasRealizadas) and column 10 to field 4 (SaldoRealizar). Field 5
                ' is idRegistro, following the order set in ObterContainerIA.
                If parColuna <= 3 Then 'Abre o Container
                    glfReceitas.Insert()
                    glfReceitas.FieldByName("dsLinha").AsString = parConteudo

                    'HABILITA E INSERE REGISTRO SE FOR PRIMEIRA COLUNA
                    If parColuna = 1 Then glfReceitas.Field(5).AsString = paridRegistro

                Else

                    ' Non-numeric content in a value column, such as a header caption or a formula
                    ' label, is stored as 0.
                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfReceitas.Field(If(parColuna = 10, 4, parColuna - 2)).AsCurrency = 0
                    Else
                        glfReceitas.Field(If(parColuna = 10, 4, parColuna - 2)).AsCurrency = parConteudo
                    End If

                End If
            ' Expense records map columns 4 to 10 straight onto fields 2 to 8 by subtracting 2,
            ' from DotacaoAtualizada through SaldoAPagar. Field 9 is idRegistro.
            Case enuQuadro.enuDespesas
                If parColuna <= 3 Then 'Abre o Container
                    glfDespesas.Insert()
                    glfDespesas.FieldByName("dsLinha").AsString = parConteudo

                    'HABILITA E INSERE REGISTRO SE FOR PRIMEIRA COLUNA
                    If parColuna = 1 Then glfDespesas.Field(9).AsString = paridRegistro

                Else

                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfDespesas.Field(parColuna - 2).AsCurrency = 0
                    Else
                        glfDespesas.Field(parColuna - 2).AsCurrency = parConteudo
                    End If

                End If
            ' Balance records use the revenue mapping: column 4 to Valor2015, column 5 to
            ' Valor2016 and column 10 to SaldoAtual. Field 5 holds idRegistro.
            Case enuQuadro.enuSaldo
                If parColuna <= 3 Then 'Abre o Container
                    glfSaldos.Insert()
                    glfSaldos.FieldByName("dsLinha").AsString = parConteudo

                    'HABILITA E INSERE REGISTRO SE FOR PRIMEIRA COLUNA
                    If parColuna = 1 Then glfSaldos.Field(5).AsString = paridRegistro

                Else

                    If Not VB6Methods.IsNumeric6(parConteudo) Then
                        glfSaldos.Field(If(parColuna = 10, 4, parColuna - 2)).AsCurrency = 0
                    Else
                        glfSaldos.Field(If(parColuna = 10, 4, parColuna - 2)).AsCurrency = parConteudo
                    End If

                End If
        End Select

    End Sub

End Class
