' Builds, as one SQL query string, a listing by expense nature of payments, cancellations,
' liquidations and carried-over balances of commitments (EMPENHO) issued in earlier years.
' funMontarSQL assembles the text from the global exercise year glbExercicio, the PPA database
' prefix glbPrefixoPPA and its own parameters. It returns the text without running it. When the
' report is not consolidated, funListaUnidadesGestoras first turns the unit list into a normalized
' number list, which is spliced into the unit filters. The result holds one total row (idOrdem 0),
' followed by one row per nature up to a level limit (idOrdem 1). InitDatabase passes an INI path
' to the clsIAGlobals instance kept in objIAGlobals.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary.modSULIB
Imports CP.Geral.modConstantesGerais
Imports CP.Geral.modFuncoes

''' <summary>
''' ProgId lets COM clients create this class by the name CPRel.clsSICONFI_DCA_ANEXOIF.
''' </summary>
<VB6ObjectAttribute("CPRel.clsSICONFI_DCA_ANEXOIF")>
<ProgId("CPRel.clsSICONFI_DCA_ANEXOIF")>
<VB6AnnotationAttribute(GlobalClass:=True)>
Public Class clsSICONFI_DCA_ANEXOIF


    ''' <summary>
    ''' Created with each instance of the class. InitDatabase is the only member here that uses it;
    ''' funMontarSQL reads no state from it directly.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Passes the INI path on with False as the second argument. The function is declared without
    ''' an As clause and assigns no value, so it returns an Object that is always Nothing.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)

        Call objIAGlobals.InitDatabaseGlobal(parINI, False)

    End Function


    ''' <summary>
    ''' Returns the complete query text, or Nothing when any step raises an error. pardtMesFinal is
    ''' the last month of current-year movements to include. parInUnidadeGestora is a
    ''' comma-separated list of unit codes. It drives the IN filters only when parConsolidado is
    ''' False, but the closed-exercise check reads it in both modes.
    ''' </summary>
    Public Function funMontarSQL(pardtMesFinal As Short, parConsolidado As Boolean, parInUnidadeGestora As String, ByVal parGeracaoArquivo As Boolean) As String

        Dim strSQL As String = ""
        Dim inTamanhoCelula As Integer
        Dim inTamanho_dsCategoriaEconomica As Short
        Dim dtMesRestos As Integer
        Dim strInUnidadeGestora As String = ""

        On Error GoTo funMontarSQL_Error

        ' Years from 2018 on cut cdNivelConta to 12 characters and keep levels up to 5; earlier
        ' years use 15 characters and levels up to 6. For glbExercicio 2019, a nature code becomes
        ' substring(code, 1, 12), and rows with nrNivel 6 are left out.
        If glbExercicio >= 2018 Then
            inTamanhoCelula = 12
            inTamanho_dsCategoriaEconomica = 5
        Else
            inTamanhoCelula = 15
            inTamanho_dsCategoriaEconomica = 6
        End If

        '--- verifica se é o exercicio da inscrição de restos e o encerramento do exercicio da unidade gestora
        '-----------------------------------------------------------------------------------------------------
        '--- se for o mês de dezembro e o exercicio encerrado, traz o acumulado dos restos
        If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora)) Then
            ' Chosen only when December is requested and fugExercicioEncerradoUG reports the
            ' exercise closed. Val reads just the leading number, so for a list such as "3,7" only
            ' unit 3 is checked. Month() yields 1 to 12, so the later Month(...) <= 14 filter
            ' admits every month of the year.
            dtMesRestos = 14
        Else
            dtMesRestos = pardtMesFinal
        End If

        ' The list is normalized once here and reused by each unit filter below. In consolidated
        ' mode strInUnidadeGestora stays empty and no unit filter is appended.
        If parConsolidado = False Then
            strInUnidadeGestora = funListaUnidadesGestoras(parInUnidadeGestora)
        End If

        ' The first outer branch is the total row. Its column list fixes the names of the whole
        ' res result, because UNION ALL takes names from the first SELECT and matches later
        ' branches by position. T unions three sources: current-year movements up to dtMesRestos,
        ' initial values of commitments issued the year before, and balances left by older
        ' commitments. Reversals are held as positive amounts and subtracted here. A payment of
        ' 100 and a reversal of -30 give vlPagoProcessado 100 and vlEstornoPagoProcessado 30, so
        ' the total shows 70.
        strSQL = strSQL & "" &
                    "    SELECT * FROM (" &
                    "     SELECT 0 as idOrdem, 0 as idNaturezaDespesaVigencia, '' as cdNivelConta, 'Total das Despesas' as dsConta, 0 as idNaturezaDespesa, 0 as nrNivel," &
                    "     COALESCE(SUM(T.vlPagoProcessado-T.vlEstornoPagoProcessado),0) vlPagoProcessado," &
                    "            COALESCE(SUM(T.vlPagoNaoProcessado-T.vlEstornoPagoNaoProcessado),0) vlPagoNaoProcessado," &
                    "            COALESCE(SUM(T.vlCancelamentoProcessadoMenosEstorno),0) vlCanceladoProcessado," &
                    "            COALESCE(SUM(T.vlCancelamentoNaoProcessadoMenosEstorno),0) vlCanceladoNaoProcessado," &
                    "            COALESCE(SUM(T.vlLiquidadoNaoProcessado), 0) vlLiquidadoNaoProcessado, " &
                    "            COALESCE(SUM(T.InscrProcExercAnt), 0) vlInscrProcExercAnt, " &
                    "            COALESCE(SUM(T.InscrProcExercRef), 0) vlInscrProcExercRef, " & _
                    "            COALESCE(SUM(T.InscrNaoProcRef), 0) vlInscrNaoProcExercRef, " & _
                    "            COALESCE(SUM(T.InscrNaoProcAnt), 0) vlInscrNaoProcExercAnt " & _
                    "       FROM  (" &
                    "     SELECT idNaturezaDespesaRestos," &
                    "            SUM(CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = -1 THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END) vlPagoProcessado," &
                    "            SUM(CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = 0  THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END) vlPagoNaoProcessado," &
                    "            SUM(CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) = -1 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END) vlEstornoPagoProcessado," &
                    "            SUM(CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) =  0 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END) vlEstornoPagoNaoProcessado," &
                    "            SUM(vlCancelamentoProcessadoMenosEstorno) vlCancelamentoProcessadoMenosEstorno," &
                    "            SUM(vlCancelamentoNaoProcessadoMenosEstorno) vlCancelamentoNaoProcessadoMenosEstorno," &
                    "            SUM(CASE WHEN SALDO.inProcessado = 0 THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoNaoProcessado, " &
                    "            0 AS InscrProcExercAnt, " & _
                    "            0 AS InscrProcExercRef, " & _
                    "            0 AS InscrNaoProcRef, " & _
                    "            0 AS InscrNaoProcAnt " & _
                    "       FROM EMPENHO, DATAVIEW_SALDO_EMPENHO_RESTOS Saldo" &
                    "       LEFT JOIN Movimento Principal ON Principal.cdUnidadeGestora = Saldo.cdUnidadeGestora AND Saldo.nrSequenciaSistema = Principal.nrSequencia AND Principal.idEstorno = 0 AND Principal.nrEmpenho = Saldo.nrEmpenho AND Principal.dtAnoEmissao = Saldo.dtAnoEmissao AND Principal.cdTipoMovimento NOT IN (464,465)" &
                    "     Where Saldo.cdUnidadeGestora = EMPENHO.cdUnidadeGestora" &
                    "        AND Saldo.dtAnoEmissao = EMPENHO.dtAnoEmissao" &
                    "        AND Saldo.nrEmpenho = EMPENHO.nrEmpenho" & _
                    "        AND Saldo.dtAnoMovimento = " & glbExercicio
        ' Se não for consolidado deve filtrar as contas que tenham uma unidade no parametro
        If parConsolidado = False Then
            ' Appended before the month filter so the WHERE clause stays a single AND chain. The
            ' same IN list is repeated in both VALORESEMPENHO branches and in the row-level
            ' movement branch.
            strSQL = strSQL & "        AND Saldo.cdUnidadeGestora IN (" & strInUnidadeGestora & ")"
        End If

        ' HAVING drops natures whose net payment, restos cancellation and liquidation each sum to
        ' zero. In the next branch, glbExercicio - 1 is computed before concatenation because VB's
        ' arithmetic binds tighter than &. With glbExercicio 2020, the branch reads commitments
        ' issued before 2020 and counts vlInicialProcessado and vlInicialNaoProcessado only for
        ' those issued in 2019.
        strSQL = strSQL & "        AND Month(Saldo.dtMovimento) <= " & dtMesRestos &
                    "     GROUP BY idNaturezaDespesaRestos" &
                    "     HAVING SUM(vlPagoMenosEstorno+vlRetencaoMenosEstorno) <> 0 OR" &
                    "            SUM(vlCancelamentoRestosMenosEstorno) <> 0 OR" &
                    "            SUM(vlLiquidadoMenosEstorno) <> 0" & _
                    "     UNION ALL " & _
                    "        SELECT idNaturezaDespesaRestos, " & _
                    "                0 AS vlPagoProcessado, " & _
                    "                0 AS vlPagoNaoProcessado, " & _
                    "                0 AS vlEstornoPagoProcessado, " & _
                    "                0 AS vlEstornoPagoNaoProcessado, " & _
                    "                0 AS vlCancelamentoProcessadoMenosEstorno, " & _
                    "                0 AS vlCancelamentoNaoProcessadoMenosEstorno, " & _
                    "                0 AS vlLiquidadoNaoProcessado, " & _
                    "                0 AS InscrProcExercAnt, " & _
                    "                SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialProcessado, 0)) AS InscrProcExercRef, " & _
                    "                SUM(IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialNaoProcessado, 0)) AS InscrNaoProcRef, " & _
                    "                0 AS InscrNaoProcAnt " & _
                    "         FROM Empenho " & _
                    "              JOIN VALORESEMPENHO ON VALORESEMPENHO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora " & _
                    "                                     AND VALORESEMPENHO.dtAnoEmissao = EMPENHO.dtAnoEmissao " & _
                    "                                     AND VALORESEMPENHO.nrEmpenho = EMPENHO.nrEmpenho " & _
                    "         WHERE EMPENHO.dtAnoemissao < " & glbExercicio

        ' Se não for consolidado deve filtrar as contas que tenham uma unidade no parametro
        If parConsolidado = False Then
            ' Only the first two sources of T are restricted by unit. The older-balance branch
            ' that follows carries no unit filter in either outer branch.
            strSQL = strSQL & "        AND EMPENHO.cdUnidadeGestora IN (" & strInUnidadeGestora & ")"
        End If

        ' The third source covers commitments issued at least two years before the exercise, with
        ' balance rows dated before it. With glbExercicio 2020, that means issued before 2019 and
        ' moved before 2020. Liquidated minus paid becomes InscrProcExercAnt, and committed minus
        ' liquidated becomes InscrNaoProcAnt. Its tenth and eleventh columns are both aliased
        ' InscrNaoProcRef, but position decides where they land: the tenth goes to
        ' InscrProcExercRef and the eleventh to InscrNaoProcRef.
        strSQL = strSQL & "         GROUP BY idNaturezaDespesaRestos " &
                    "       UNION ALL   " & _
                    "         SELECT idNaturezaDespesaRestos, " & _
                    "                0 AS vlPagoProcessado, " & _
                    "                0 AS vlPagoNaoProcessado, " & _
                    "                0 AS vlEstornoPagoProcessado, " & _
                    "                0 AS vlEstornoPagoNaoProcessado, " & _
                    "                0 AS vlCancelamentoProcessadoMenosEstorno, " & _
                    "                0 AS vlCancelamentoNaoProcessadoMenosEstorno, " & _
                    "                0 AS vlLiquidadoNaoProcessado, " & _
                    "                SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) AS InscrProcExercAnt, " & _
                    "                0 AS InscrNaoProcRef, " & _
                    "                0 AS InscrNaoProcRef, " & _
                    "                SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) AS InscrNaoProcAnt " & _
                    "         FROM Empenho " & _
                    "              JOIN DATAVIEW_SALDO_EMPENHO_RESTOS SALDO ON SALDO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora " & _
                    "                                                          AND SALDO.dtAnoEmissao = EMPENHO.dtAnoEmissao " & _
                    "                                                          AND SALDO.nrEmpenho = EMPENHO.nrEmpenho " & _
                    "         WHERE EMPENHO.dtAnoemissao < " & glbExercicio - 1

        ' A nature is kept when either carried-over balance is non-zero. The closing ") T" ends
        ' the derived table that the total row sums.
        strSQL = strSQL & "               AND SALDO.dtAnoMovimento < " & glbExercicio & _
                    "         GROUP BY idNaturezaDespesaRestos " & _
                    "         HAVING SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) <> 0 " & _
                    "                OR SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) <> 0 " & _
                    "    ) T"

        ' The second outer branch produces one row per nature. Natureza, Nivel and Hierarquia are
        ' comma-joined and constrained by the WHERE added below. The two PPA tables are read from
        ' the database named by glbPrefixoPPA followed by "ppa".
        strSQL = strSQL & "    UNION ALL " &
                         " SELECT 1 as idOrdem, natureza.idNaturezaDespesaVigencia, substring(Natureza.cdNaturezaDespesa, 1 , " & inTamanhoCelula & ") as cdNivelConta, dsNaturezaDespesa as dsConta, Natureza.idNaturezaDespesa, Nivel.nrNivel," &
                         "        COALESCE(SUM(T.vlPagoProcessado-T.vlEstornoPagoProcessado),0) vlPagoProcessado," &
                         "        COALESCE(SUM(T.vlPagoNaoProcessado-T.vlEstornoPagoNaoProcessado),0) vlPagoNaoProcessado," &
                         "        COALESCE(SUM(T.vlCancelamentoProcessadoMenosEstorno),0) vlCanceladoProcessado," &
                         "        COALESCE(SUM(T.vlCancelamentoNaoProcessadoMenosEstorno),0) vlCanceladoNaoProcessado," &
                         "        COALESCE(SUM(T.vlLiquidadoNaoProcessado), 0) vlLiquidadoNaoProcessado, " & _
                         "        COALESCE(SUM(T.InscrProcExercAnt), 0) vlInscrProcExercAnt, " & _
                         "        COALESCE(SUM(T.InscrProcExercRef), 0) vlInscrProcExercRef, " & _
                         "        COALESCE(SUM(T.InscrNaoProcRef), 0) vlInscrNaoProcExercRef, " & _
                         "        COALESCE(SUM(T.InscrNaoProcAnt), 0) vlInscrNaoProcExercAnt " & _
                         "   FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO Natureza," &
                         "        " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesaNivel Nivel," &
                         "        " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa Hierarquia"

        ' This T repeats the three sources at row level, without grouping, and the LEFT JOIN binds
        ' to Hierarquia, the last comma-joined table. Each row's nature is replaced by the largest
        ' idNaturezaDespesa among Hierarquia rows whose parent is that nature. The outer join then
        ' credits the amount to every Natureza named as parent of that id, so one amount can
        ' appear on several levels. Positive payments go to the processed or unprocessed column by
        ' Saldo.inMovimentoRestos (-1 or 0). Reversals use the matching original Movimento row
        ' instead, and when there is no match, COALESCE files them as unprocessed.
        strSQL = strSQL & "        Left Join" &
                         " (" &
                         " SELECT (SELECT MAX(idNaturezaDespesa) FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa Hierarquia WHERE Hierarquia.idNaturezaDespesaPai = idNaturezaDespesaRestos) as idNaturezaDespesaRestos," &
                         "        CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = -1 THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END vlPagoProcessado," &
                         "        CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = 0  THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END vlPagoNaoProcessado," &
                         "        CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) = -1 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END vlEstornoPagoProcessado," &
                         "        CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) =  0 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END vlEstornoPagoNaoProcessado," &
                         "        vlCancelamentoProcessadoMenosEstorno vlCancelamentoProcessadoMenosEstorno," &
                         "        vlCancelamentoNaoProcessadoMenosEstorno vlCancelamentoNaoProcessadoMenosEstorno," &
                         "        CASE WHEN SALDO.inProcessado = 0 THEN vlLiquidadoMenosEstorno ELSE 0 END AS vlLiquidadoNaoProcessado, " & _
                         "        0 AS InscrProcExercAnt, " & _
                         "        0 AS InscrProcExercRef, " & _
                         "        0 AS InscrNaoProcRef, " & _
                         "        0 AS InscrNaoProcAnt " & _
                         "   FROM EMPENHO, DATAVIEW_SALDO_EMPENHO_RESTOS Saldo" &
                         "   LEFT JOIN Movimento Principal ON Principal.cdUnidadeGestora = Saldo.cdUnidadeGestora AND Saldo.nrSequenciaSistema = Principal.nrSequencia AND Principal.idEstorno = 0 AND Principal.nrEmpenho = Saldo.nrEmpenho AND Principal.dtAnoEmissao = Saldo.dtAnoEmissao AND Principal.cdTipoMovimento NOT IN (464,465)" &
                         " Where Saldo.cdUnidadeGestora = EMPENHO.cdUnidadeGestora" &
                         "    AND Saldo.dtAnoEmissao = EMPENHO.dtAnoEmissao" &
                         "    AND Saldo.nrEmpenho = EMPENHO.nrEmpenho" & _
                         "    AND Saldo.dtAnoMovimento = " & glbExercicio

        ' Se não for consolidado deve filtrar as contas que tenham uma unidade no parametro
        If parConsolidado = False Then
            strSQL = strSQL & "    AND Saldo.cdUnidadeGestora IN (" & strInUnidadeGestora & ")"
        End If

        ' This is the row-level form of the earlier HAVING: a balance row is kept only when one of
        ' its own amounts is non-zero, so rows with all-zero amounts never reach the join.
        strSQL = strSQL & "    AND Month(Saldo.dtMovimento) <= " & dtMesRestos &
                         "    AND (vlPagoMenosEstorno+vlRetencaoMenosEstorno <> 0 OR" &
                         "         vlCancelamentoRestosMenosEstorno <> 0 OR" &
                         "         vlLiquidadoMenosEstorno <> 0 )" & _
                         "     UNION ALL " & _
                         "        SELECT (SELECT MAX(idNaturezaDespesa) FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa Hierarquia WHERE Hierarquia.idNaturezaDespesaPai = idNaturezaDespesaRestos) as idNaturezaDespesaRestos," & _
                         "                0 AS vlPagoProcessado, " & _
                         "                0 AS vlPagoNaoProcessado, " & _
                         "                0 AS vlEstornoPagoProcessado, " & _
                         "                0 AS vlEstornoPagoNaoProcessado, " & _
                         "                0 AS vlCancelamentoProcessadoMenosEstorno, " & _
                         "                0 AS vlCancelamentoNaoProcessadoMenosEstorno, " & _
                         "                0 AS vlLiquidadoNaoProcessado, " & _
                         "                0 AS InscrProcExercAnt, " & _
                         "                IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialProcessado, 0) AS InscrProcExercRef, " & _
                         "                IIF(ValoresEmpenho.dtAnoEmissao = " & glbExercicio - 1 & ", vlInicialNaoProcessado, 0) AS InscrNaoProcRef, " & _
                         "                0 AS InscrNaoProcAnt " & _
                         "         FROM Empenho " & _
                         "              JOIN VALORESEMPENHO ON VALORESEMPENHO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora " & _
                         "                                     AND VALORESEMPENHO.dtAnoEmissao = EMPENHO.dtAnoEmissao " & _
                         "                                     AND VALORESEMPENHO.nrEmpenho = EMPENHO.nrEmpenho " & _
                         "         WHERE EMPENHO.dtAnoemissao < " & glbExercicio

        ' Se não for consolidado deve filtrar as contas que tenham uma unidade no parametro
        If parConsolidado = False Then
            strSQL = strSQL & "        AND EMPENHO.cdUnidadeGestora IN (" & strInUnidadeGestora & ")"
        End If

        ' These older-balance rows use the same year bounds as in the total row. The issue year is
        ' below glbExercicio - 1 and the movement year below glbExercicio, with no month limit.
        strSQL = strSQL & "       UNION ALL   " & _
                    "         SELECT (SELECT MAX(idNaturezaDespesa) FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa Hierarquia WHERE Hierarquia.idNaturezaDespesaPai = idNaturezaDespesaRestos) as idNaturezaDespesaRestos," & _
                    "                0 AS vlPagoProcessado, " & _
                    "                0 AS vlPagoNaoProcessado, " & _
                    "                0 AS vlEstornoPagoProcessado, " & _
                    "                0 AS vlEstornoPagoNaoProcessado, " & _
                    "                0 AS vlCancelamentoProcessadoMenosEstorno, " & _
                    "                0 AS vlCancelamentoNaoProcessadoMenosEstorno, " & _
                    "                0 AS vlLiquidadoNaoProcessado, " & _
                    "                vlLiquidadoMenosEstorno - vlPagoMenosEstorno AS InscrProcExercAnt, " & _
                    "                0 AS InscrNaoProcRef, " & _
                    "                0 AS InscrNaoProcRef, " & _
                    "                vlEmpenhadoLiquido - vlLiquidadoMenosEstorno AS InscrNaoProcAnt " & _
                    "         FROM Empenho " & _
                    "              JOIN DATAVIEW_SALDO_EMPENHO_RESTOS SALDO ON SALDO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora " & _
                    "                                                          AND SALDO.dtAnoEmissao = EMPENHO.dtAnoEmissao " & _
                    "                                                          AND SALDO.nrEmpenho = EMPENHO.nrEmpenho " & _
                    "         WHERE EMPENHO.dtAnoemissao < " & glbExercicio - 1

        strSQL = strSQL & "           AND SALDO.dtAnoMovimento < " & glbExercicio

        ' The join matches the remapped id to Hierarquia.idNaturezaDespesa. Natures with no
        ' matching rows get NULL sums, which COALESCE turns into 0, and the HAVING below then
        ' removes them.
        strSQL = strSQL & "           AND (vlLiquidadoMenosEstorno - vlPagoMenosEstorno <> 0 " & _
                     "             OR vlEmpenhadoLiquido - vlLiquidadoMenosEstorno <> 0 )" & _
                         ") T ON T.idNaturezaDespesaRestos = Hierarquia.idNaturezaDespesa"

        ' inTamanho_dsCategoriaEconomica sets the depth limit. Natures deeper than level 5 (from
        ' 2018) or level 6 (before) never appear, but their amounts still reach their listed
        ' ancestors through Hierarquia.
        strSQL = strSQL & " WHERE Natureza.idNaturezaDespesaNivel = Nivel.idNaturezaDespesaNivel And nrNivel <= " & inTamanho_dsCategoriaEconomica &
                    "    AND Natureza.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai"

        ' Grouping per nature sums into one line all the T amounts reached through several
        ' Hierarquia rows.
        strSQL = strSQL & " GROUP BY natureza.idnaturezadespesavigencia, Natureza.idNaturezaDespesa, dsNaturezaDespesa, Natureza.cdNaturezaDespesa, Nivel.nrNivel"

        ' Drops natures whose nine sums are all zero. The total row has no such filter: being an
        ' aggregate without GROUP BY, it always yields one row, even when every value is zero.
        strSQL = strSQL & " HAVING COALESCE(SUM(T.vlPagoProcessado-T.vlEstornoPagoProcessado),0) <> 0 OR" &
                         "        COALESCE(SUM(T.vlPagoNaoProcessado-T.vlEstornoPagoNaoProcessado),0) <> 0 OR" &
                         "        COALESCE(SUM(T.vlCancelamentoProcessadoMenosEstorno),0) <> 0 OR" &
                         "        COALESCE(SUM(T.vlCancelamentoNaoProcessadoMenosEstorno),0) <> 0 OR " & _
                         "        COALESCE(SUM(T.vlLiquidadoNaoProcessado), 0) <> 0 OR " & _
                         "        COALESCE(SUM(T.InscrProcExercAnt), 0)  <> 0 OR " & _
                         "        COALESCE(SUM(T.InscrProcExercRef), 0) <> 0 OR " & _
                         "        COALESCE(SUM(T.InscrNaoProcRef), 0) <> 0 OR " & _
                         "        COALESCE(SUM(T.InscrNaoProcAnt), 0) <> 0  " & _
                         "     ) res"


        ' idOrdem 0 puts the total first. Natures follow by idnaturezadespesavigencia, then by
        ' truncated code.
        strSQL = strSQL & "     ORDER BY res.idOrdem, res.idnaturezadespesavigencia, res.cdNivelConta"

        strSQL = strSQL & ""

        funMontarSQL = strSQL

        Exit Function

funMontarSQL_Error:

        ' Errors from any step land here, including the error raised by funListaUnidadesGestoras.
        ' After the message box the function ends with its value unset, so the caller receives
        ' Nothing rather than a partial query.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Turns a comma-separated list of unit codes into a normalized list of integers for the IN
    ''' filters. Each item is trimmed and parsed with the invariant culture, so " 010, 3" becomes
    ''' "10,3". Duplicates are kept as given.
    ''' </summary>
    Private Function funListaUnidadesGestoras(ByVal parInUnidadeGestora As String) As String

        Dim lstCodigos As New List(Of String)

        For Each strItem As String In parInUnidadeGestora.Split(","c)
            Dim lngCodigo As Long
            ' Any item that is not an integer fails the parse, including the empty item produced
            ' by "" or "1,,2". NumberStyles.Integer still accepts a leading sign.
            If Not Long.TryParse(strItem.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, lngCodigo) Then
                ' This procedure has no handler of its own, so error 5 passes up to
                ' funMontarSQL_Error in the caller.
                Err.Raise(5)
            End If
            lstCodigos.Add(lngCodigo.ToString(CultureInfo.InvariantCulture))
        Next

        ' Each element is rebuilt from the parsed Long, so the result contains only digits,
        ' optional minus signs and commas.
        Return String.Join(",", lstCodigos)

    End Function

End Class
