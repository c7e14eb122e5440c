' Builds the RREO Annex 9 statement, which compares credit-operation revenues with capital
' expenditures for one management unit from January up to a chosen month. GerarRelatorio stores
' its arguments in fields. funGeraDados then opens the revenue and expense recordsets, and
' funImprimeXLS walks them, sums the totals and lays out every row. The four read-only properties
' therefore hold meaningful totals only after GerarRelatorio has run. Every cell goes through the
' private subXLS wrappers. For a printed report of an exercise before 2021 they write to Excel
' through the sup routines; otherwise subInsereContainer stores the values in the caller's
' containers, chosen by glfQuadroXLS.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The ProgId attribute registers the class under this COM name, so COM clients can create it by
''' that string.
''' </summary>
<ProgId("CPRel.clsSICONFI_RREO_ANEXO09"), VB6AnnotationAttribute(GlobalClass:=True), VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO09")>
Public Class clsSICONFI_RREO_ANEXO09

    ''' <summary>
    ''' Used only by InitDatabase to run the shared database initialisation.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Opened by funGeraDados, read once by funImprimeXLS and closed at the end of GerarRelatorio.
    ''' </summary>
    Private snpReceita As DAORecordset
    ''' <summary>
    ''' Opened by funGeraDados and closed by GerarRelatorio. From exercise 2019 funImprimeXLS reads
    ''' it twice: once for totals and again after MoveFirst for the per-category rows.
    ''' </summary>
    Private snpDespesa As DAORecordset
    
    ''' <summary>
    ''' Unit code. Values of 9998 and above drop the unit filter from the queries, 9999 also hides
    ''' the unit line in the heading, and codes under 9000 select an idPoder filter for the
    ''' incentive query.
    ''' </summary>
    Private glfUG As Short
    ''' <summary>
    ''' Last month of the period (1 to 12), inclusive. The month before it is the start of the
    ''' bimester columns, so month 6 sums months 5 and 6.
    ''' </summary>
    Private glfDtMesFinal As Short
    ''' <summary>
    ''' Together with glbExercicio &lt; 2021, this flag decides whether the subXLS wrappers write to
    ''' Excel or to the containers.
    ''' </summary>
    Private glfGeracaoRelatorio As Boolean
    Private glfCdRelatorio As Short
    ''' <summary>
    ''' Selects the thousands heading and mask; GerarRelatorio also sets locMilhares to 1000 when it
    ''' is True.
    ''' </summary>
    Private glfMilhares As Boolean
    Private glfDescricaoUG As String = ""
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    ''' <summary>
    ''' Number of blank rows ImprimeComentarioFinal skips before the first comment line.
    ''' </summary>
    Private glfNrSaltoLinhas As Short
    ''' <summary>
    ''' The value "N" suppresses the three closing comment lines; any other value, including empty,
    ''' lets them print.
    ''' </summary>
    Private glfIdImprimeRodape As String = ""
    ''' <summary>
    ''' Receive revenue, expense and result rows in container mode, one container per value of
    ''' glfQuadroXLS (1, 2 and 3).
    ''' </summary>
    Private glfReceitas As SULibrary.clsContainer
    Private glfDespesas As SULibrary.clsContainer
    Private glfResultados As SULibrary.clsContainer
    Private locMilhares As Short
    Private locMascara As String = ""
    ''' <summary>
    ''' Holds the cdCategoria of the last row read. After the incentive loop, a value of 1 means no
    ''' category 2 row followed.
    ''' </summary>
    Private locNivel As Integer
    ''' <summary>
    ''' Scratch value for each amount written in the incentive and result rows.
    ''' </summary>
    Private locVlCalculo As Decimal
    ''' <summary>
    ''' Divisor applied to printed amounts. funImprimeXLS sets it to 1, so amounts pass through
    ''' unchanged.
    ''' </summary>
    Private locValor As Short
    ''' <summary>
    ''' Current sheet row. subXLSPulaLinha advances it in both output modes, so offsets such as
    ''' locLinhaXLS - 2 refer to the same rows either way.
    ''' </summary>
    Private locLinhaXLS As Integer
    ''' <summary>
    ''' Format code passed with every numeric cell; GerarRelatorio fixes it at 3.
    ''' </summary>
    Private locMascaraXLS As Short
    ''' <summary>
    ''' Block being written: 1 for revenues, 2 for expenses and 3 for the result line. After the
    ''' result it is reset to 0, and subInsereContainer has no case for 0, so later cells never
    ''' reach a container.
    ''' </summary>
    Private glfQuadroXLS As Short
    ''' <summary>
    ''' Sum of updated forecasts: cdTipo 1 rows are added and cdTipo 2 rows subtracted.
    ''' </summary>
    Private locTotalPrevisto As Decimal
    Private locTotalArrecadadoBim As Decimal
    ''' <summary>
    ''' Cumulative collected revenue, net of cdTipo 2 rows. It is exposed through
    ''' ObterValorReceitasOperacoesCreditoAteBim.
    ''' </summary>
    Private glfTotalArrecadado As Decimal
    Private glfNaoRealizado As Decimal
    ''' <summary>
    ''' Total committed capital expense, copied before the incentive rows are subtracted from
    ''' locTotalEmpenhado.
    ''' </summary>
    Private glfTotalEmpenhado As Decimal
    ''' <summary>
    ''' Allocation minus commitment, also taken before the incentive deductions.
    ''' </summary>
    Private glfDespesaNaoRealizado As Decimal
    ''' <summary>
    ''' Allocation, liquidated and bimester liquidated totals. The first two become net after the
    ''' incentive loop subtracts each incentive row.
    ''' </summary>
    Private locTotalOrcado As Decimal
    Private locTotalLiquidado As Decimal
    Private locTotalLiquidadoBim As Decimal
    Private locvlPrevisto As Decimal
    Private locvlArrecadado As Decimal

    ''' <summary>
    ''' Net cumulative credit-operation revenue, filled in by funImprimeXLS during GerarRelatorio.
    ''' </summary>
    Public ReadOnly Property ObterValorReceitasOperacoesCreditoAteBim() As Decimal
        Get
            ObterValorReceitasOperacoesCreditoAteBim = glfTotalArrecadado
        End Get
    End Property

    ''' <summary>
    ''' Forecast minus collected revenue; for example, a forecast of 1000 and 800 collected give
    ''' 200.
    ''' </summary>
    Public ReadOnly Property ObterValorReceitasOperacoesCreditoNaoRealizado() As Decimal
        Get
            ObterValorReceitasOperacoesCreditoNaoRealizado = glfNaoRealizado
        End Get
    End Property

    ''' <summary>
    ''' Returns the committed (not liquidated) total, taken before the incentive rows are deducted.
    ''' </summary>
    Public ReadOnly Property ObterValorDespesaCapitalLiquidaAteBim() As Decimal
        Get
            ObterValorDespesaCapitalLiquidaAteBim = glfTotalEmpenhado
        End Get
    End Property

    ''' <summary>
    ''' Allocation minus commitment, before the incentive rows are deducted; for example, 1500 -
    ''' 1200 = 300.
    ''' </summary>
    Public ReadOnly Property ObterValorDespesaCapitalLiquidaNaoRealizado() As Decimal
        Get
            ObterValorDespesaCapitalLiquidaNaoRealizado = glfDespesaNaoRealizado
        End Get
    End Property

    ''' <summary>
    ''' Hands the INI path to the shared database initialisation in clsIAGlobals; the other three
    ''' arguments are fixed here.
    ''' </summary>
    Public Function InitDatabase(parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, Nothing, True)

    End Function

    ''' <summary>
    ''' Entry point. It stores all arguments, sets the masks, opens both recordsets, writes the
    ''' report and closes the recordsets, in that order. In container mode the matching containers
    ''' must be supplied, since subInsereContainer calls Insert on them.
    ''' </summary>
    Public Sub GerarRelatorio(pardtMesFinal As Short, parDescricaoUG As String, parUG As Short, parMilhares As Boolean, parCdRelatorio As Short, parGeraRelatorio As Boolean, Optional parclsReceitasAnexo09 As SULibrary.clsContainer = Nothing, Optional parclsDespesasAnexo09 As SULibrary.clsContainer = Nothing, Optional parnrSaltoLinhas As Short = 0, Optional pardsComentario1 As String = "", Optional pardsComentario2 As String = "", Optional pardsComentario3 As String = "", Optional paridImprimeRodape As String = "", Optional parclsResultadosAnexo09 As SULibrary.clsContainer = Nothing)

        glfDespesas = parclsDespesasAnexo09
        glfReceitas = parclsReceitasAnexo09
        glfResultados = parclsResultadosAnexo09

        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape

        glfDtMesFinal = pardtMesFinal
        glfDescricaoUG = parDescricaoUG
        glfUG = parUG
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio
        glfMilhares = parMilhares

        ' The default mask shows cents; thousand mode drops the decimals and sets locMilhares to
        ' 1000.
        locMilhares = 1
        locMascaraXLS = 3
        locMascara = "###,###,###,##0.00"

        If glfMilhares = True Then
            locMilhares = 1000
            locMascara = "###,###,###,##0"
        End If

        ' funImprimeXLS reads the recordsets that funGeraDados opens, so the order cannot change.
        ' Both recordsets are closed afterwards, which GerarRelatorio expects them to be open for.
        funGeraDados()
        funImprimeXLS()

        snpReceita.Close()
        snpDespesa.Close()

    End Sub

    ''' <summary>
    ''' Builds and opens one UNION ALL query of credit-operation revenue. Each branch returns
    ''' cdTipo, a category code, a forecast up to the final month, the bimester collection and the
    ''' cumulative collection. funImprimeXLS adds cdTipo 1 rows and subtracts cdTipo 2 rows.
    ''' </summary>
    Private Function funSQLReceitaOperacaoCredito() As DAORecordset

        Dim snpRetorno As DAORecordset = Nothing
        Dim sql As String = ""
        On Error GoTo Errotrap


        Dim objRegra As New NaturezaReceitaRegraSRV()
        ' The nature-of-revenue rule is initialised for 1 January of the movement year against the
        ' PPA database. It supplies the list of credit-operation natures filtered in the first
        ' three branches.
        objRegra.Inicializar(VB6Methods.CDate6("01/01/" & Year(glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        sql = vbNullString

        ' First branch: ledger balances grouped by the first three category levels. For month 6,
        ' the forecast and collected columns sum months 0 to 6 and the bimester column sums months
        ' 5 to 6.
        sql = sql & _
               "  SELECT  1 AS cdTipo" & _
               "        , CONVERT(VARCHAR,Receita.cdCategoriaNivel1) " & _
               "        + CONVERT(VARCHAR,Receita.cdCategoriaNivel2) " & _
               "        + CONVERT(VARCHAR,Receita.cdCategoriaNivel3) AS cdCategoria " & _
               "        , SUM(IIF(dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & ", vlReceitaPrevista,0)) AS vlPrevisao " & _
               "        , SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ", vlReceitaArrecadada,0)) AS VlArrecadadoBim " & _
               "        , SUM(IIF(dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & ", vlReceitaArrecadada,0)) AS VlArrecadado " & _
               "  FROM SaldoReceita, Receita " & _
               " WHERE Receita.IdNaturezaReceita IN (" & objRegra.ObterSQLBaseOperacaoCreditoOrcIntra & ")" & _
               "       AND SaldoReceita.cdReceita = Receita.cdReceita"

        ' Unit codes of 9998 and above keep every unit.
        If Val(glfUG) < 9998 Then
            sql = sql & _
                  "    AND SaldoReceita.cdUnidadeGestora = " & Val(glfUG)
        End If

        sql = sql & _
              " GROUP BY Receita.cdCategoriaNivel1" & _
              "        , Receita.cdCategoriaNivel2" & _
              "        , Receita.cdCategoriaNivel3" & _
              " UNION ALL "

        ' Second branch: rows from RelLRFBalancoOrcamentario for the movement year, restricted to
        ' entity codes below 100. The forecast comes only from the row whose month equals the
        ' final month, while the realised value sums every month up to it.
        sql = sql & _
               " SELECT   1 AS cdTipo" & _
               "        , dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS cdCategoria" & _
               "        , SUM(iif(dtMes = " & Val(glfDtMesFinal) & ",vlAtualizado,0)) AS VlPrevisao" & _
               "        , SUM(iif(dtMes BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) AS VlArrecadadoBim " & _
               "        , SUM(vlRealizado) AS VlArrecadado" & _
               " FROM RelLRFBalancoOrcamentario, dataview_natureza_receita Natureza " & _
               " WHERE RelLRFBalancoOrcamentario.IdNaturezaReceita = Natureza.IdNaturezaReceita " & _
               "        AND (dtAno = " & Year(glbDtMovimento) & " " & _
               "        AND dtMes <= " & Val(glfDtMesFinal) & ")" & _
               "        AND RelLRFBalancoOrcamentario.IdNaturezaReceita in (" & objRegra.ObterSQLBaseOperacaoCreditoOrcIntra & ")" & _
               "        AND RelLRFBalancoOrcamentario.cdEntidade < 100" & _
               " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) " & _
               " UNION ALL "

        ' Third branch: rows from RelLRFRefinanciamentoDivida tagged cdTipo 2, which funImprimeXLS
        ' subtracts from the totals.
        sql = sql & _
               " SELECT   2 AS cdTipo" & _
               "        , dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS cdCategoria" & _
               "        , SUM(iif(dtMes = " & Val(glfDtMesFinal) & ",vlAtualizado,0)) AS VlPrevisao" & _
               "        , SUM(iif(dtMes BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) AS VlArrecadadoBim " & _
               "        , SUM(vlRealizado) AS VlArrecadado " & _
               " FROM RelLRFRefinanciamentoDivida, dataview_natureza_receita Natureza " & _
               " WHERE RelLRFRefinanciamentoDivida.IdNaturezaReceita = Natureza.IdNaturezaReceita " & _
               "       AND dtMes <= " & Val(glfDtMesFinal) & _
               "       AND RelLRFRefinanciamentoDivida.IdNaturezaReceita in (" & objRegra.ObterSQLBaseOperacaoCreditoOrcIntra & ")" & _
               " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)+''+ dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) " & _
               " UNION ALL "

        ' Fourth branch: one row with category 0 and only a collected value. It is the sum of
        ' gross credits on the four account prefixes for the given movement type up to the final
        ' month.
        sql = sql & _
               " SELECT  1                    AS cdTipo"
        sql = sql & _
               "        ,0                    AS cdCategoria"
        sql = sql & _
               "        ,0                    AS VlPrevisao"
        sql = sql & _
               "        ,0                    AS VlArrecadadoBim"
        sql = sql & _
               "        ,SUM (vlCreditoBruto) AS VlArrecadado"
        sql = sql & _
               "   FROM DATAVIEW_SALDO_CONTA_CONTABIL"
        sql = sql & _
               "  WHERE Month(dtMovimento) <= " & Val(glfDtMesFinal)
        sql = sql & _
               "        AND  (  cdNivelContabil LIKE '2.1.2.1.1.02.05%'" & _
               "             OR cdNivelContabil LIKE '2.1.2.1.3.02.05%'" & _
               "             OR cdNivelContabil LIKE '2.1.2.1.4.02.05%'" & _
               "             OR cdNivelContabil LIKE '2.1.2.1.5.02.05%' )" & _
               "        AND cdTipoMovimento = 465"
        If Val(glfUG) < 9998 Then
            sql = sql & _
                  "     AND cdUnidadeGestora = " & Val(glfUG)
        End If
        ' The ordering puts each category's cdTipo 1 rows ahead of its cdTipo 2 rows; the totals
        ' do not depend on this order.
        sql = sql & _
                " ORDER BY cdCategoria" & _
                "        , cdTipo"

        ' The last argument receives the opened recordset; a failed open is routed to the error
        ' handler.
        If supCreateRecordset(sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.taSnapShot, glbPlataforma, snpRetorno) = False Then
            GoTo Errotrap
        End If

        Return snpRetorno

' Shows the translated error. The function then ends without assigning a return value.
Errotrap:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Opens snpDespesa with capital expenses (category 4) summed per two-digit category code. Two
    ''' sources, SaldoDespesa and RelLRFBalancoOrcamentario, are merged through an outer GROUP BY.
    ''' </summary>
    Private Function funGeraDados()

        snpReceita = funSQLReceitaOperacaoCredito()

        glbSQL = "SELECT T.cdCategoria "
        glbSQL = glbSQL & ",SUM(T.VlDotacao) VlDotacao "
        glbSQL = glbSQL & ",SUM(T.vlDespesaLiquidadaBim) vlDespesaLiquidadaBim "
        glbSQL = glbSQL & ",SUM(T.vlDespesaLiquidada) vlDespesaLiquidada "
        glbSQL = glbSQL & ",SUM(T.vlNaoProcessado) vlNaoProcessado "
        glbSQL = glbSQL & ",SUM(T.vlEmpenhado) vlEmpenhado "
        glbSQL = glbSQL & "FROM ( "
        ' From 2019, zero rows for 44, 45 and 46 make each of these categories appear after the
        ' outer GROUP BY even with no movement. This lets the per-category rows always list all
        ' three.
        If glbExercicio >= 2019 Then
            glbSQL = glbSQL & "SELECT '44' AS cdCategoria "
            glbSQL = glbSQL & "	,0 AS VlDotacao "
            glbSQL = glbSQL & "	,0 AS vlDespesaLiquidadaBim "
            glbSQL = glbSQL & "    ,0 AS vlDespesaLiquidada "
            glbSQL = glbSQL & "	,0 AS vlNaoProcessado "
            glbSQL = glbSQL & "	,0 AS vlEmpenhado "
            glbSQL = glbSQL & "UNION ALL "
            glbSQL = glbSQL & "SELECT '45' AS cdCategoria "
            glbSQL = glbSQL & "	,0 AS VlDotacao "
            glbSQL = glbSQL & "	,0 AS vlDespesaLiquidadaBim "
            glbSQL = glbSQL & "    ,0 AS vlDespesaLiquidada "
            glbSQL = glbSQL & "	,0 AS vlNaoProcessado "
            glbSQL = glbSQL & "	,0 AS vlEmpenhado "
            glbSQL = glbSQL & "UNION ALL "
            glbSQL = glbSQL & "SELECT '46' AS cdCategoria "
            glbSQL = glbSQL & "	,0 AS VlDotacao "
            glbSQL = glbSQL & "	,0 AS vlDespesaLiquidadaBim "
            glbSQL = glbSQL & "    ,0 AS vlDespesaLiquidada "
            glbSQL = glbSQL & "	,0 AS vlNaoProcessado "
            glbSQL = glbSQL & "	,0 AS vlEmpenhado "
            glbSQL = glbSQL & "UNION ALL "
        End If

        ' The allocation is the original budget plus supplementary, extraordinary and special
        ' credits minus reductions, up to the final month.
        glbSQL = glbSQL & "SELECT CONVERT(VARCHAR,Despesa.cdCategoriaNivel1) + CONVERT(VARCHAR,Despesa.cdCategoriaNivel2) AS cdCategoria, "
        glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & ", (vlOrcado + vlSuplementado + vlCreditoExtraord + vlCreditoEspecial - vlReducao),0)) AS VlDotacao, "
        glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ", vlLiquidado,0)) AS vlDespesaLiquidadaBim, "
        ' Before 2007 the December liquidated column takes commitments minus cancellations instead
        ' of liquidations, and no vlNaoProcessado column is produced.
        If Year(glbDtMovimento) < 2007 Then
            If Val(glfDtMesFinal) < 12 Then
                glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & ", vlLiquidado,0)) AS vlDespesaLiquidada "
            Else
                glbSQL = glbSQL & "SUM(IIF(dtMesMovimento <= " & Val(glfDtMesFinal) & ", (vlEmpenhado - vlAnulado),0)) AS vlDespesaLiquidada "
            End If
        ElseIf Year(glbDtMovimento) >= 2007 Then
            ' From 2007 the unprocessed amount is commitment minus cancellations and liquidations;
            ' for example, 100 - (5 + 70) = 25.
            glbSQL = glbSQL & "SUM(IIF(dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & ", vlLiquidado,0)) AS vlDespesaLiquidada "
            glbSQL = glbSQL & ", SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) AS vlNaoProcessado"
        End If

        ' The committed value is net of cancellations and limited to months up to the final month.
        glbSQL = glbSQL & ",SUM(CASE WHEN dtMesMovimento BETWEEN 0 AND " & Val(glfDtMesFinal) & " THEN (vlEmpenhado - vlAnulado) ELSE 0 END) AS vlEmpenhado "
        glbSQL = glbSQL & " FROM SaldoDespesa, Despesa "
        glbSQL = glbSQL & " WHERE Despesa.cdCategoriaNivel1 = 4"
        If Val(glfUG) < 9998 Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfUG)
        End If
        glbSQL = glbSQL & " AND SaldoDespesa.cdDespesa = Despesa.cdDespesa"
        glbSQL = glbSQL & " GROUP BY Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2 "

        ' The second source groups on the first two characters of cdCategoriaEconomica, keeping
        ' codes whose first character is 4.
        glbSQL = glbSQL & "UNION ALL SELECT MID(cdCategoriaEconomica,1,2) as cdCategoria, "
        glbSQL = glbSQL & "SUM(vlInicial) AS VlDotacao, SUM(vlRealizado) AS vlDespesaLiquidada, "
        glbSQL = glbSQL & "SUM(iif(dtMes BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) AS vlDespesaLiquidadaBim "

        If Year(glbDtMovimento) >= 2007 Then
            glbSQL = glbSQL & ", SUM(vlEmpenhado - vlRealizado) AS vlNaoProcessado"
        End If
        glbSQL = glbSQL & ",SUM(vlEmpenhado) AS vlEmpenhado "
        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
        glbSQL = glbSQL & " WHERE (dtAno = " & Year(glbDtMovimento) & " AND dtMes <= " & Val(glfDtMesFinal) & ")"
        glbSQL = glbSQL & " AND MID(cdCategoriaEconomica,1,1) = 4"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        glbSQL = glbSQL & " GROUP BY MID(cdCategoriaEconomica,1,2)"
        ' The outer query sums both sources per category and sorts them, so 44, 45 and 46 come in
        ' that order.
        glbSQL = glbSQL & ") T "
        glbSQL = glbSQL & "GROUP BY T.cdCategoria "
        glbSQL = glbSQL & "ORDER BY T.cdCategoria "

        ' The opened recordset is returned through the last argument into snpDespesa.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.taSnapShot, glbPlataforma, snpDespesa) = False Then
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Sums both recordsets and writes the statement: heading, revenue line (I), capital expense
    ''' lines, incentive deductions, net capital expense (II), the golden-rule result (III) and the
    ''' closing texts. It sets the totals that the public properties expose.
    ''' </summary>
    Private Function funImprimeXLS()


        Dim locTotalNaoProcessado As Decimal = 0
        Dim locTotalEmpenhado As Decimal = 0
        Dim locNrColunaImpressao As Short = 9

        ' Layout tags for the Excel writer; the header and footer tags are appended only for a
        ' printed report.
        Dim locCabecalho As String = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:12><IMPRESSAOPORPAGINA>"

        ' Totals are reset here because the fields keep their values between calls on the same
        ' instance.
        locTotalPrevisto = 0
        glfTotalArrecadado = 0
        locTotalOrcado = 0
        locTotalLiquidado = 0
        locVlCalculo = 0
        glfTotalArrecadado = 0
        locTotalLiquidadoBim = 0

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        locValor = 1

        ' The title block is written only for a printed report before 2021; in container mode none
        ' of it is produced.
        If glfGeracaoRelatorio And glbExercicio < 2021 Then

            Dim locdtInicioMes As Date = VB6Methods.CDate6("01/01/" & glbExercicio)
            ' The period for the header runs from 1 January to the last day of the final month of
            ' the exercise.
            Dim locdtFinalMes As Date = fugRetornaUltimoDiaMes(CDate("01/" & CInt(glfDtMesFinal) & "/" & glbExercicio))

            locCabecalho = locCabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>"
            locCabecalho = locCabecalho & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

            locCabecalho = fugPublicaTB(locCabecalho, glbExercicio, 4, 5, 9, locdtInicioMes, locdtFinalMes, glfUG)

            ' If the signatories cannot be added, or the Excel report cannot be started, the mouse
            ' pointer is restored and the method stops before writing anything.
            If (FugPublicarAssinantesRelatorio(glfCdRelatorio, glfUG, enuTipoSaidaRelatorio.Excel, locCabecalho) = False) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                funImprimeXLS = False
                Exit Function
            End If


            If supXLSInicializaRelatorio(glfCdRelatorio, locCabecalho, True) = False Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                funImprimeXLS = False
                Exit Function
            End If

            ' Registers the event handler object for the Excel session before any cell is written.
            supXLSTratadorEventos(New clsXLSTrataEventos)

            ' The title rows start at row 2 and are each merged across columns 1 to 7.
            locLinhaXLS = 2
            subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("Demonstrativo das Receitas de Operações de Crédito e Despesas de Capital", locLinhaXLS, 1, "E", , XL_ESTILO.xlNegrito)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSPulaLinha(1, locLinhaXLS)
            ' When the period text contains "Bimestre", the line names months 1 to the final month
            ' and then the bimester of the previous and final months. For month 1 the start passed
            ' is 1 rather than 0.
            If InStr(funPeriodoExtenso(If(glfDtMesFinal = 1, 1, glfDtMesFinal - 1), glfDtMesFinal, "DE"), "Bimestre") Then
                subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), locLinhaXLS, 1, "E")
            Else
                If glfDtMesFinal = 1 Then
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & " de " & Year(glbDtMovimento), locLinhaXLS, 1, "E")
                Else
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento), locLinhaXLS, 1, "E")
                End If
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSPulaLinha(3, locLinhaXLS)
            subXLSImprimeCelula("RREO - ANEXO 9 (LRF, art.53, § 1º, inciso I)", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
            If glfMilhares Then
                subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 7, "D")
            Else
                subXLSImprimeCelula("R$ 1,00", locLinhaXLS, 7, "D")
            End If
            subXLSPulaLinha(1, locLinhaXLS)
            ' The unit line is skipped for the consolidated code 9999.
            If Val(glfUG) <> 9999 Then
                subXLSImprimeCelula("Unidade Gestora: " & glfDescricaoUG, locLinhaXLS, 1, "E")
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
                subXLSPulaLinha(1, locLinhaXLS)
            End If

        End If

        ' From here on, container-mode cells go to the revenue container.
        glfQuadroXLS = 1

        ' The column headings are written in Excel mode before 2021 and also in container mode
        ' without a printed report. In that container case the heading text becomes container
        ' rows, and text in columns 3 and beyond is stored as 0.
        If Not glfGeracaoRelatorio OrElse glbExercicio < 2021 Then

            subXLSImprimeCelula("RECEITAS", locLinhaXLS, 1, "C", locNrColunaImpressao, , , , , "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
            subXLSImprimeCelula("PREVISÃO ATUALIZADA", locLinhaXLS, 3, "C", locNrColunaImpressao)
            subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 4, "C", locNrColunaImpressao)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 6)
            subXLSImprimeCelula("SALDO NÃO REALIZADO", locLinhaXLS, 7, "C", locNrColunaImpressao)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 6)
            subXLSImprimeCelula("(a)", locLinhaXLS, 3, "C", locNrColunaImpressao)
            subXLSImprimeCelula("(b)", locLinhaXLS, 4, "C", locNrColunaImpressao)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 6)
            subXLSImprimeCelula("(c)=(a-b)", locLinhaXLS, 7, "C", locNrColunaImpressao)
            subXLSPulaLinha(1, locLinhaXLS)
            ' Borders the two heading rows just written.
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, 7, XL_BORDAEXTERNA.LinhaTopoBaixo, -4138, 0, XL_BORDAINTERNA.Linhas, -4138, 0)

        End If

        ' Only when both recordsets are empty is the no-movement message written instead of the
        ' statement.
        If snpReceita.EOF And snpDespesa.EOF Then

            subXLSImprimeCelula("Não houve movimento no período", locLinhaXLS, 1, "E")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
            subXLSPulaLinha(1, locLinhaXLS)

        Else

            If Not snpReceita.EOF Then
                locNivel = snpReceita("cdCategoria").Value
            End If


            locvlPrevisto = 0
            locvlArrecadado = 0

            'Funções sumarizadoras banco de dados retornam um valor nulo caso não exista valor 
            'deve-se tratar o valor nulo retornando zero para as variáveis 
            Do Until snpReceita.EOF

                ' cdTipo 1 rows add to the totals and cdTipo 2 rows subtract. For example, 500
                ' collected in a type 1 row and 120 in a type 2 row leave 380.
                If snpReceita("cdTipo").Value = 1 Then
                    locTotalPrevisto += If(IsNull(snpReceita("vlPrevisao").Value), 0, snpReceita("vlPrevisao").Value)
                    locTotalArrecadadoBim += If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)
                    glfTotalArrecadado += If(IsNull(snpReceita("vlArrecadado").Value), 0, snpReceita("vlArrecadado").Value)
                Else
                    locTotalPrevisto -= If(IsNull(snpReceita("vlPrevisao").Value), 0, snpReceita("vlPrevisao").Value)
                    locTotalArrecadadoBim -= If(IsNull(snpReceita("vlArrecadadoBim").Value), 0, snpReceita("vlArrecadadoBim").Value)
                    glfTotalArrecadado -= If(IsNull(snpReceita("vlArrecadado").Value), 0, snpReceita("vlArrecadado").Value)
                End If

                snpReceita.MoveNext()

            Loop

            ' The last argument, "10", is the row identifier stored in container mode.
            subXLSImprimeCelula("RECEITAS DE OPERAÇÕES DE CRÉDITO¹ (I)", locLinhaXLS, 1, "E", locNrColunaImpressao, , , , , , , , , , "10")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSImprimeCelula(locTotalPrevisto / locValor, locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSImprimeCelula(ObterValorReceitasOperacoesCreditoAteBim / locValor, locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 6)
            ' Must be set before the property on the next line reads it. It is the forecast minus
            ' the net collected value.
            glfNaoRealizado = locTotalPrevisto - glfTotalArrecadado
            subXLSImprimeCelula(ObterValorReceitasOperacoesCreditoNaoRealizado / locValor, locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            ' Skips two rows and borders the revenue line, which is now two rows above the cursor.
            subXLSPulaLinha(2, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 2, 7, XL_BORDAEXTERNA.LinhaBaixo, -4138, 0, XL_BORDAINTERNA.Linhas, -4138, 0)

            ' Switches container output to the expense container.
            glfQuadroXLS = 2

            If Not glfGeracaoRelatorio OrElse glbExercicio < 2021 Then

                subXLSImprimeCelula("DESPESAS", locLinhaXLS, 1, "C", 0, , , , , "C", locNrColunaImpressao)
                ' The DESPESAS label is merged down across the six heading rows that follow.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 5, 2)
                subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 3, "C", locNrColunaImpressao)
                subXLSImprimeCelula("DESPESAS", locLinhaXLS, 4, "C", locNrColunaImpressao)
                subXLSImprimeCelula("DESPESAS", locLinhaXLS, 5, "C", locNrColunaImpressao)
                subXLSImprimeCelula("DESPESAS", locLinhaXLS, 6, "C", locNrColunaImpressao)
                subXLSImprimeCelula("SALDO NÃO EXECUTADO", locLinhaXLS, 7, "C", locNrColunaImpressao)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 3, "C", locNrColunaImpressao)
                subXLSImprimeCelula("EMPENHADAS", locLinhaXLS, 4, "C", locNrColunaImpressao)
                subXLSImprimeCelula("LIQUIDADAS", locLinhaXLS, 5, "C", locNrColunaImpressao)
                subXLSImprimeCelula("INSCRITAS EM RESTOS A", locLinhaXLS, 6, "C", locNrColunaImpressao)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("PAGAR NÃO", locLinhaXLS, 6, "C", locNrColunaImpressao)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("PROCESSADOS", locLinhaXLS, 6, "C", locNrColunaImpressao)
                subXLSPulaLinha(2, locLinhaXLS)
                subXLSImprimeCelula("(d)", locLinhaXLS, 3, "C", locNrColunaImpressao)
                subXLSImprimeCelula("(e)", locLinhaXLS, 4, "C", locNrColunaImpressao)
                subXLSImprimeCelula("(f)=(d-e)", locLinhaXLS, 7, "C", locNrColunaImpressao)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 6, 1, locLinhaXLS - 1, 7, XL_BORDAEXTERNA.LinhaTopoBaixo, -4138, 0, XL_BORDAINTERNA.Linhas, -4138, 0)

            End If

            If Not snpDespesa.EOF Then
                locNivel = snpDespesa("cdCategoria").Value
            End If

            'Funções sumarizadoras banco de dados retornam um valor nulo caso não exista valor 
            'deve-se tratar o valor nulo retornando zero para as variáveis 
            Do Until snpDespesa.EOF

                ' Adds every category row into the capital expense totals; the incentive loop
                ' later reduces them to net values.
                locTotalOrcado += If(IsNull(snpDespesa("vlDotacao").Value), 0, snpDespesa("vlDotacao").Value)

                locTotalLiquidadoBim += If(IsNull(snpDespesa("vlDespesaLiquidadaBim").Value), 0, snpDespesa("vlDespesaLiquidadaBim").Value)
                locTotalLiquidado += If(IsNull(snpDespesa("vlDespesaLiquidada").Value), 0, snpDespesa("vlDespesaLiquidada").Value)
                locTotalNaoProcessado += If(IsNull(snpDespesa("vlNaoProcessado").Value), 0, snpDespesa("vlNaoProcessado").Value)
                locTotalEmpenhado += If(IsNull(snpDespesa("vlEmpenhado").Value), 0, snpDespesa("vlEmpenhado").Value)

                snpDespesa.MoveNext()

            Loop

            ' The gross capital expense line, identified as "20".
            subXLSImprimeCelula("DESPESAS DE CAPITAL", locLinhaXLS, 1, "E", locNrColunaImpressao, , , , , , , , , , "20")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSImprimeCelula(locTotalOrcado / locValor, locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            ' Copied before the incentive deductions so the property reports the gross committed
            ' total.
            glfTotalEmpenhado = locTotalEmpenhado
            subXLSImprimeCelula(ObterValorDespesaCapitalLiquidaAteBim / locValor, locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locTotalLiquidado / locValor, locLinhaXLS, 5, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            ' Unprocessed commitments are shown only for December; other months zero the total so
            ' the line II cell stays empty too.
            If Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula(locTotalNaoProcessado / locValor, locLinhaXLS, 6, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            Else
                locTotalNaoProcessado = 0
            End If
            glfDespesaNaoRealizado = locTotalOrcado - locTotalEmpenhado
            subXLSImprimeCelula(ObterValorDespesaCapitalLiquidaNaoRealizado / locValor, locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)

            ' From 2019 one row per category is written. The description in column 2 starts a new
            ' container row, and the category code is its identifier.
            If glbExercicio >= 2019 Then

                snpDespesa.MoveFirst()

                Do Until snpDespesa.EOF

                    subXLSImprimeCelula(buscaDescricao(snpDespesa("cdCategoria").Value), locLinhaXLS, 2, "E", locNrColunaImpressao, , , , , , , , , , snpDespesa("cdCategoria").Value)
                    subXLSImprimeCelula(If(IsNull(snpDespesa("vlDotacao").Value), 0, snpDespesa("vlDotacao").Value), locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    subXLSImprimeCelula(If(IsNull(snpDespesa("vlEmpenhado").Value), 0, snpDespesa("vlEmpenhado").Value), locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    subXLSImprimeCelula(If(IsNull(snpDespesa("vlDespesaLiquidada").Value), 0, snpDespesa("vlDespesaLiquidada").Value), locLinhaXLS, 5, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    If Val(glfDtMesFinal) = 12 Then
                        subXLSImprimeCelula(If(IsNull(snpDespesa("vlNaoProcessado").Value), 0, snpDespesa("vlNaoProcessado").Value), locLinhaXLS, 6, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    End If
                    ' Column 7 is the category's allocation minus its commitment, with nulls taken
                    ' as zero.
                    subXLSImprimeCelula(If(IsNull(snpDespesa("vlDotacao").Value), 0, snpDespesa("vlDotacao").Value) - If(IsNull(snpDespesa("vlEmpenhado").Value), 0, snpDespesa("vlEmpenhado").Value), locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    subXLSPulaLinha(1, locLinhaXLS)
                    subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)

                    snpDespesa.MoveNext()
                Loop

            End If


            ' Incentive deductions come from RelDemonstOperacaoCreditoLRF rows with idCategoria 3,
            ' summed per cdCategoria. The COALESCE keeps vlEmpenhado non-null, which the loop
            ' below relies on.
            glbSQL = "SELECT cdCategoria, "
            glbSQL = glbSQL & " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlMesOrcado,0)) AS vlDotacao, "
            glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesFinal) - 1 & " AND " & Val(glfDtMesFinal) & ", vlMesRealizado,0)) as vlDespesaLiquidadaBim, "
            glbSQL = glbSQL & " SUM(IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlMesRealizado,0)) as vlDespesaLiquidada, "
            glbSQL = glbSQL & " SUM(vlEmpenhado - vlMesRealizado) AS vlNaoProcessado, "
            glbSQL = glbSQL & " COALESCE(SUM(CASE WHEN dtMes <= " & Val(glfDtMesFinal) & " THEN vlEmpenhado ELSE 0 END), 0) AS vlEmpenhado "
            glbSQL = glbSQL & " FROM RelDemonstOperacaoCreditoLRF "
            glbSQL = glbSQL & " WHERE idCategoria = 3"

            Dim objInstituicao As clsUnidadeGestora

            objInstituicao = New clsUnidadeGestora
            ' For unit codes below 9000 the rows are limited to idPoder 1 for a legislative unit
            ' and 2 otherwise; higher codes keep both.
            If Val(glfUG) < 9000 Then
                Select Case objInstituicao.funRetornaTipoInstituicao(CShort(Val(glfUG)))
                    Case TipoInstituicao.taPoderLegislativo
                        glbSQL = glbSQL & " AND idPoder = 1 "
                    Case Else
                        glbSQL = glbSQL & " AND idPoder = 2 "
                End Select
                objInstituicao = Nothing
            End If
            glbSQL = glbSQL & " GROUP BY cdCategoria"
            glbSQL = glbSQL & " ORDER BY cdCategoria"
            ' No recordset argument is passed here; the rows are read from glbSnapShot.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.taSnapShot, glbPlataforma) = False Then
                Exit Function
            End If

            ' With no incentive rows, both deduction labels are still written, with no values.
            If glbSnapShot.EOF = True Then

                subXLSImprimeCelula("(-)Incentivos Fiscais a Contribuinte", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", locNrColunaImpressao, , , , , , , , , , "30")
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)
                subXLSImprimeCelula("(-)Incentivos Fiscais a Contribuinte por Instituições Financeiras", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", locNrColunaImpressao, , , , , , , , , , "40")
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)

            End If

            ' Each incentive amount is written and subtracted from the capital totals. For
            ' example, an allocation of 1000 less an incentive of 50 leaves 950 on line II.
            Do Until glbSnapShot.EOF

                locNivel = glbSnapShot("cdCategoria").Value
                ' Category 1 and category 2 rows receive their own labels; in Excel mode the label
                ' goes in column 2, otherwise in column 1.
                If glbSnapShot("cdCategoria").Value = 1 Then
                    subXLSImprimeCelula("(-)Incentivos Fiscais a Contribuinte", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", locNrColunaImpressao, , , , , , , , , , "30")
                ElseIf glbSnapShot("cdCategoria").Value = 2 Then
                    subXLSImprimeCelula("(-)Incentivos Fiscais a Contribuinte por Instituições Financeiras", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", locNrColunaImpressao, , , , , , , , , , "40")
                End If
                locVlCalculo = If(IsNull(glbSnapShot("vlDotacao").Value), 0, glbSnapShot("vlDotacao").Value)
                subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                locTotalOrcado -= locVlCalculo
                locVlCalculo = glbSnapShot("vlEmpenhado").Value
                subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                locTotalEmpenhado -= locVlCalculo
                locVlCalculo = If(IsNull(glbSnapShot("vlDespesaLiquidada").Value), 0, glbSnapShot("vlDespesaLiquidada").Value)
                subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 5, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                locTotalLiquidado -= locVlCalculo
                ' The unprocessed deduction is applied only in December, matching the gross line.
                If Val(glfDtMesFinal) = 12 Then
                    locVlCalculo = If(IsNull(glbSnapShot("vlNaoProcessado").Value), 0, glbSnapShot("vlNaoProcessado").Value)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 6, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                    locTotalNaoProcessado -= locVlCalculo
                End If
                locVlCalculo = If(IsNull(glbSnapShot("vlDotacao").Value), 0, glbSnapShot("vlDotacao").Value) - If(IsNull(glbSnapShot("vlEmpenhado").Value), 0, glbSnapShot("vlEmpenhado").Value)
                subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

            ' If the last category read was 1, the category 2 label is written alone so both
            ' deduction lines always appear.
            If locNivel = 1 Then
                subXLSImprimeCelula("(-)Incentivos Fiscais a Contribuinte por Instituições Financeiras", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), "E", locNrColunaImpressao, , , , , , , , , , "30")
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, 7, , , , XL_BORDAINTERNA.Linhas, -4138)
            End If

            ' Net capital expense after the deductions. Columns 3 to 7 use the reduced totals, and
            ' column 7 is allocation minus commitment.
            subXLSImprimeCelula("DESPESAS DE CAPITAL LÍQUIDA (II)", locLinhaXLS, 1, "E", locNrColunaImpressao, , , , , , , , , , "40")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSImprimeCelula(locTotalOrcado / locValor, locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locTotalEmpenhado / locValor, locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locTotalLiquidado / locValor, locLinhaXLS, 5, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            If Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula(locTotalNaoProcessado / locValor, locLinhaXLS, 6, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            End If
            subXLSImprimeCelula((locTotalOrcado - locTotalEmpenhado) / locValor, locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSPulaLinha(2, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 2, 7, XL_BORDAEXTERNA.LinhaTopoBaixo, -4138, 0, XL_BORDAINTERNA.Linhas, -4138, 0)

            ' The result line goes to its own container only for a printed report from 2021.
            ' Otherwise glfQuadroXLS stays 2, so in container mode the line is stored with the
            ' expenses.
            If glfGeracaoRelatorio AndAlso glbExercicio >= 2021 Then
                glfQuadroXLS = 3
            End If

            If glbExercicio >= 2019 Then
                subXLSImprimeCelula("RESULTADO PARA APURAÇÃO DA REGRA DE OURO (III)=(II–I)", locLinhaXLS, 1, "E", locNrColunaImpressao, , , , , , , , , , "50")
            Else
                subXLSImprimeCelula("RESULTADO PARA APURAÇÃO DA REGRA DE OURO (III)=(I-II)", locLinhaXLS, 1, "E", locNrColunaImpressao, , , , , , , , , , "50")
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            If glbExercicio >= 2019 Then
                locVlCalculo = locTotalOrcado - locTotalPrevisto
            Else
                locVlCalculo = locTotalPrevisto - locTotalOrcado
            End If
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 3, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            If glbExercicio >= 2019 Then
                locVlCalculo = locTotalEmpenhado - glfTotalArrecadado
            Else
                locVlCalculo = glfTotalArrecadado - locTotalEmpenhado
            End If
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            ' The two liquidation columns hold a dash. In container mode the dash is not numeric
            ' and is stored as 0.
            subXLSImprimeCelula(" - ", locLinhaXLS, 5, "C", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSImprimeCelula(" - ", locLinhaXLS, 6, "C", locNrColunaImpressao, , , , , , locMascaraXLS)
            If glbExercicio >= 2019 Then
                locVlCalculo = (glfTotalArrecadado - locTotalPrevisto) - (locTotalEmpenhado - locTotalOrcado)
            Else
                locVlCalculo = (locTotalPrevisto - glfTotalArrecadado) - (locTotalOrcado - locTotalEmpenhado)
            End If
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 7, "D", locNrColunaImpressao, , , , , , locMascaraXLS)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 7, XL_BORDAEXTERNA.LinhaTopoBaixo, -4138, 0, XL_BORDAINTERNA.Linhas, -4138, 0)

            ' Cells after this point are not stored in any container.
            glfQuadroXLS = 0

            subXLSPulaLinha(1, locLinhaXLS)

            ' The optional closing text of this report code is read from the CP database and
            ' printed justified across seven columns with wrapping.
            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
            If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.taSnapShot, glbPlataforma) = False Then
                Exit Function
            End If

            If glbSnapShot.EOF = False Then
                If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(CStr(glbSnapShot("dsTextoFinal").Value))) > 0 Then
                    subXLSImprimeCelula(Trim(CStr(glbSnapShot("dsTextoFinal").Value)), locLinhaXLS, 1, "J", locNrColunaImpressao, , , , , "S", , , True)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, , True)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If

            glbSnapShot.Close()

            subXLSImprimeCelula("Notas: ", locLinhaXLS, 1, "E", 8)
            subXLSPulaLinha(1, locLinhaXLS)
            ' Explanatory note for line (I) of the statement.
            subXLSImprimeCelula(Chr(185) + " Operações de Crédito descritas na CF, art. 167, inciso III;", locLinhaXLS, 1, "E", 8)

        End If

        If glfGeracaoRelatorio = True Then

            ' Before 2021 the closing comments are written only when
            ' fugImprimeInformacaoAdicionalRelatorio returns False for the final month's date
            ' range.
            If glbExercicio < 2021 AndAlso Not fugImprimeInformacaoAdicionalRelatorio(glfUG, glfCdRelatorio, enuTipoSaidaRelatorio.Excel, VB6Methods.CDate6("01/" & CInt(glfDtMesFinal) & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & CInt(glfDtMesFinal) & "/" & glbExercicio)), locLinhaXLS, 7) Then
                ImprimeComentarioFinal()
            End If


            ' Reuses locLinhaXLS as a column counter, since rows are no longer written. Column 1
            ' gets a width argument of 1 and the others 0.
            For locLinhaXLS = 1 To 7
                If locLinhaXLS = 1 Then
                    subXLSAjustaColuna(locLinhaXLS, 1)
                Else
                    subXLSAjustaColuna(locLinhaXLS)
                End If
            Next
            ' The last argument scales the page to 85 in thousands mode and 90 otherwise.
            subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, If(glfMilhares = True, 85, 90))
            subXLSFinalizaRelatorio(glbQuebraPagina)

        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Function

    ''' <summary>
    ''' Maps expense categories 44, 45 and 46 to their descriptions. For a printed report from 2021
    ''' the description is indented with four spaces, and any other category returns an empty
    ''' string.
    ''' </summary>
    Private Function buscaDescricao(parCategoria As Integer) As String

        If Me.glfGeracaoRelatorio AndAlso glbExercicio >= 2021 Then
            buscaDescricao = "    "
        End If

        If parCategoria = 44 Then
            buscaDescricao = buscaDescricao & "Investimentos"
        ElseIf parCategoria = 45 Then
            buscaDescricao = buscaDescricao & "Inversões Financeiras"
        ElseIf parCategoria = 46 Then
            buscaDescricao = buscaDescricao & "Amortização da Dívida"
        Else
            buscaDescricao = ""
        End If

    End Function

    ''' <summary>
    ''' Writes up to three non-blank comment lines, merged across six columns. They come after the
    ''' configured number of skipped rows and only when the footer flag is not "N" and at least one
    ''' comment has text.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locContador As Short

        If glfIdImprimeRodape <> "N" Then

            If (Trim(glfDsComentario1) <> "" Or Trim(glfDsComentario2) <> "" Or Trim(glfDsComentario3) <> "") Then

                For locContador = 1 To glfNrSaltoLinhas
                    subXLSPulaLinha(1, locLinhaXLS)
                Next
                If Trim(glfDsComentario1) <> "" Then
                    subXLSImprimeCelula(glfDsComentario1, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
                If Trim(glfDsComentario2) <> "" Then
                    subXLSImprimeCelula(glfDsComentario2, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
                If Trim(glfDsComentario3) <> "" Then
                    subXLSImprimeCelula(glfDsComentario3, locLinhaXLS, 1, "E", 8)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Central cell writer. For a printed report before 2021 it passes all formatting to
    ''' supXLSImprimeCelula. Otherwise it forwards only the value, position and identifier to
    ''' subInsereContainer for the current block.
    ''' </summary>
    Private Sub subXLSImprimeCelula(parConteudo As Object, parLinha As Integer, parColuna As Short, Optional parAlinhamento As String = "", Optional parTamFonte As Short = 0, Optional parEstiloFonte As XL_ESTILO = Nothing, Optional parNomeFonte As String = "", Optional parCorFonte As enuIndiceCores = enuIndiceCores.SemCor, Optional parCorFundo As enuIndiceCores = 0, Optional parAlinhaVertical As String = "", Optional parFormato As XL_FORMATO = 0, Optional parFormatoPersonalizado As String = "", Optional parRetornoAutomatico As Boolean = False, Optional parRecuo As Short = 0, Optional ByVal paridRegistro As String = "")

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna, paridRegistro)
        End If

    End Sub

    ''' <summary>
    ''' Merging only applies to Excel; in container mode it does nothing.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(parLinhaInicial As Integer, parColunaInicial As Short, parLinhaFinal As Integer, parColunaFinal As Short, Optional parOrientacao As Short = 0, Optional parAutoAjustarAltura As Boolean = False)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If

    End Sub

    Private Sub subXLSPoeBordas(parLinhaInicial As Integer, parColunaInicial As Short, parLinhaFinal As Integer, parColunaFinal As Short, Optional parBeirada As XL_BORDAEXTERNA = 0, Optional parEspessura As Short = 0, Optional parEstiloBorda As Short = 0, Optional parInterna As XL_BORDAINTERNA = XL_BORDAINTERNA.SemEfeito, Optional parEspessuraInterna As Short = 0, Optional parEstiloBordaInterna As Short = 0, Optional parCorBorda As enuIndiceCores = enuIndiceCores.SemCor, Optional parCorBordaInterna As enuIndiceCores = enuIndiceCores.SemCor)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If

    End Sub

    ''' <summary>
    ''' Advances the row by parIncremento through the Excel writer, or directly in container mode.
    ''' Either way the caller's row variable moves by the same amount.
    ''' </summary>
    Private Sub subXLSPulaLinha(parIncremento As Short, ByRef parLinha As Integer)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then

            supXLSPulaLinha(parIncremento, parLinha)

        Else

            parLinha += parIncremento

        End If


    End Sub

    Public Sub subXLSNovaPagina(parLinha As Integer)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            subXLSNovaPagina(parLinha)
        End If

    End Sub

    ''' <summary>
    ''' Column widths, page setup and finishing apply only to the Excel output, under the same
    ''' condition as the other wrappers.
    ''' </summary>
    Private Sub subXLSAjustaColuna(parColuna As Short, Optional parLargura As Double = 0)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSAjustaColuna(parColuna, parLargura)
        End If

    End Sub

    Private Sub subXLSAjustaPagina(Optional parMargemEsquerda As Double = 0, Optional parMargemDireita As Double = 0, Optional parMargemSuperior As Double = 0, Optional parMargemInferior As Double = 0, Optional parMargemCabecSuperior As Double = 0, Optional parMargemCabecInferior As Double = 0, Optional parOrientacao As Short = 0, Optional parReduzTamanho As Short = 0)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If

    End Sub

    Private Sub subXLSFinalizaRelatorio(Optional parQuebraPagina As String = "", Optional parTitulo As String = "", Optional parNomeCliente As String = "", Optional parCentralizarPagina As Boolean = False, Optional parImprimirCabecalho As Boolean = True)

        If Me.glfGeracaoRelatorio AndAlso glbExercicio < 2021 Then
            supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If

    End Sub

    ''' <summary>
    ''' Maps a sheet cell to a container field. A cell in column 1 or 2 inserts a new row holding
    ''' the text, and cells in later columns set amounts on that current row. Non-numeric content
    ''' becomes 0.
    ''' </summary>
    Private Sub subInsereContainer(parQuadroXML As Short, ByRef parConteudo As Object, parLinha As Integer, parColuna As Short, ByVal paridRegistro As String)

        ' Removes "%" before the numeric test. Because parConteudo is passed ByRef, the caller's
        ' value becomes the text result.
        parConteudo = Replace(parConteudo, "%", "")

        Select Case parQuadroXML
            Case 1
                ' In the revenue block a column 1 cell also stores the identifier in field 5.
                If parColuna <= 2 Then
                    glfReceitas.Insert()
                    glfReceitas.FieldByName("dsLinha").AsString = CStr(parConteudo)

                    If parColuna = 1 Then
                        glfReceitas(5).AsString = paridRegistro
                    End If
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) = True Then
                        ' Revenue columns map as 3 to field 2, 4 to field 3 and 7 to field 4.
                        glfReceitas(If(parColuna = 7, 4, (parColuna) - 1)).AsCurrency = 0
                    Else
                        glfReceitas(If(parColuna = 7, 4, (parColuna) - 1)).AsCurrency = CDec(parConteudo)
                    End If
                End If

            Case 2

                If parColuna <= 2 Then
                    glfDespesas.Insert()
                    glfDespesas.FieldByName("dsLinha").AsString = CStr(parConteudo)

                    ' From 2019 the identifier is stored for column 2 rows as well, so the
                    ' per-category detail rows keep their category codes.
                    If glbExercicio >= 2019 Then
                        glfDespesas(7).AsString = paridRegistro
                    Else
                        If parColuna = 1 Then
                            glfDespesas(7).AsString = paridRegistro
                        End If
                    End If
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) = True Then
                        ' Expense and result columns map to field column - 1: 3 to 2 up to 7 to 6.
                        glfDespesas((parColuna) - 1).AsCurrency = 0
                    Else
                        glfDespesas((parColuna) - 1).AsCurrency = CDec(parConteudo)
                    End If
                End If

            Case 3

                If parColuna <= 2 Then
                    glfResultados.Insert()
                    glfResultados.FieldByName("dsLinha").AsString = CStr(parConteudo)

                    If glbExercicio >= 2019 Then
                        glfResultados(7).AsString = paridRegistro
                    Else
                        If parColuna = 1 Then
                            glfDespesas(7).AsString = paridRegistro
                        End If
                    End If
                Else
                    If Not VB6Methods.IsNumeric6(parConteudo) = True Then
                        glfResultados((parColuna) - 1).AsCurrency = 0
                    Else
                        glfResultados((parColuna) - 1).AsCurrency = CDec(parConteudo)
                    End If
                End If

        End Select

    End Sub

End Class
