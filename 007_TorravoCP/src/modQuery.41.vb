' Rebuilds a database view, QuerySaldoRestosAPagar, that reports balances of commitments issued
' before a given exercise year, with one row per commitment, sub-commitment, management unit and
' movement date. funCriaViewQuerySaldoRestos first drops the view, then builds one large SELECT in
' the shared glbSQL string, then issues CREATE VIEW through supCreateRecordset. The SELECT is
' layered. A keyed row set is left-joined to a separate aggregate for each kind of movement;
' successive wrappers then net the reversals, derive two discount columns and compute the final
' settled, pending and payable amounts. When the requested year differs from the year of
' glbDtMovimento, every source table is read through another database prefix and the view name
' gets a year suffix.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Module modQuery

    ''' <summary>
    ''' Returns False only when the current-year CREATE VIEW call reports failure; otherwise it
    ''' reaches the end and returns True. parDtExercicio is untyped. It is compared with Year(...)
    ''' and passed through CInt, so it must hold a value convertible to an integer year.
    ''' parPrefixoCPEAnterior is read only on the prior-year path, where it becomes a database name
    ''' placed before .dbo. No error handler is declared, so exceptions raised by the helper calls
    ''' propagate to the caller.
    ''' </summary>
    Private Function funCriaViewQuerySaldoRestos(ByVal parDtExercicio, ByVal parPrefixoCPEAnterior) As Boolean

        ' Both prefixes stay empty for the current year, so table names resolve in the
        ' connection's own database and the view keeps its plain name.
        Dim strDatabaseAnterior = ""
        Dim strPrefixoExercicioAnterior = ""
        ' Prior-year path. Example: with parPrefixoCPEAnterior set to P and parDtExercicio one
        ' year earlier than the year of glbDtMovimento, every source is read as
        ' P.dbo.QueryEmpenhoGeral and so on. The view name becomes QuerySaldoRestosAPagar followed
        ' by an underscore and that year, so views for the current and past years can exist side
        ' by side in the same database.
        If parDtExercicio <> Year(VariaveisGlobais.glbDtMovimento) Then
            strDatabaseAnterior = parPrefixoCPEAnterior & ".dbo."
            strPrefixoExercicioAnterior = "_" & CInt(parDtExercicio)
        End If

        ' Preset so that the GoTo Saida exit in the current-year branch leaves the function
        ' reporting failure.
        funCriaViewQuerySaldoRestos = False

        ' Drops the view under the same name the CREATE below will use, so the rebuild can replace
        ' it. The Boolean result of this call is not tested, so a missing view, as on a first run,
        ' does not stop the build. The drop goes to glbDatabaseMvto even on the prior-year path,
        ' which is also where the CREATE is sent; only the source tables move to the other
        ' database.
        supCreateRecordset("DROP VIEW QuerySaldoRestosAPagar" & strPrefixoExercicioAnterior, 128, glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, tpDB_DYNASET, glbPlataforma)

        ' Outermost SELECT, reading from the derived table aliased resultado. It passes the key
        ' and classification columns through unchanged. It derives the final balances from the
        ' netted amounts plus the two discount columns computed by the inner layers. Its column
        ' list is what readers of the view see, so renaming or dropping any alias here changes
        ' what the view exposes.
        glbSQL = "SELECT    idTipoDado "
        glbSQL = glbSQL & " , dsTipoDado "
        glbSQL = glbSQL & " , cdUnidadeGestora "
        glbSQL = glbSQL & " , dtAnoEmissao "
        glbSQL = glbSQL & " , nrEmpenho "
        glbSQL = glbSQL & " , nrSequenciaSubempenho "
        glbSQL = glbSQL & " , dtMovimento "
        glbSQL = glbSQL & " , cdFonteRecurso"
        glbSQL = glbSQL & " , cdAplicacao "
        glbSQL = glbSQL & " , idNaturezaDespesaRestos "
        glbSQL = glbSQL & " , cdOrgaoRestos "
        glbSQL = glbSQL & " , idGastosSaude "
        glbSQL = glbSQL & " , idGastosEducacao "
        glbSQL = glbSQL & " , idDispFinanceira "
        glbSQL = glbSQL & " , idPrecatorio "
        glbSQL = glbSQL & " , cdCategoriaRestos"
        ' vlEstornoLiquidacaoAnoAnterior is only passed through at this level. It affects the
        ' balances solely through the two discount columns the inner layers derive from it.
        glbSQL = glbSQL & " , vlInscritoProcessado "
        glbSQL = glbSQL & " , vlInscritoNaoProcessado "
        glbSQL = glbSQL & " , vlLiquidacao"
        glbSQL = glbSQL & " , vlEstornoLiquidacao "
        glbSQL = glbSQL & " , vlEstornoLiquidacaoAnoAnterior "
        ' Settled processed amount: processed inscription plus liquidations minus liquidation
        ' reversals. Example: inscribed processed 100, liquidated 40 and reversed 10 give
        ' vlLiquidado 130.
        glbSQL = glbSQL & " , vlInscritoProcessado + vlLiquidacao - vlEstornoLiquidacao AS vlLiquidado"
        ' Amount still to settle: unprocessed inscription minus net liquidation minus the net
        ' special-reservation cancellation. Example: unprocessed 200, liquidated 40, reversed 10
        ' and special cancellation 5 give 200 − 40 + 10 − 5 = 165.
        glbSQL = glbSQL & " , vlInscritoNaoProcessado - vlLiquidacao + vlEstornoLiquidacao - vlCanceladoEspecialNaoProcessado AS vlALiquidar "
        ' The discount columns move value between the processed and unprocessed buckets without
        ' changing their sum. Whatever vlDescontoPagoNaoProcessado adds to paid processed it takes
        ' from paid unprocessed, and the cancellation pair below works the same way. Example: paid
        ' processed 50, paid unprocessed 15 and discount 10 give 60 and 5, still 65 in total.
        glbSQL = glbSQL & " , vlPagoProcessado+vlDescontoPagoNaoProcessado AS vlPagoProcessado "
        glbSQL = glbSQL & " , vlPagoNaoProcessado-vlDescontoPagoNaoProcessado AS vlPagoNaoProcessado "
        ' Cancellation pair under the same transfer rule, except that the unprocessed side also
        ' adds the net special cancellation. Example: cancelled processed 0, cancelled unprocessed
        ' 20, discount 20 and special 5 give 20 and 5.
        glbSQL = glbSQL & " , vlCanceladoProcessado+vlDescontoCanceladoNaoProcessado AS vlCanceladoProcessado "
        glbSQL = glbSQL & " , vlCanceladoNaoProcessado-vlDescontoCanceladoNaoProcessado+vlCanceladoEspecialNaoProcessado AS vlCanceladoNaoProcessado "
        ' Payable balance: vlLiquidado minus the adjusted paid and cancelled amounts. The
        ' parenthesised groups repeat the expressions aliased above because a SELECT cannot
        ' reference its own aliases, so a change to one of those expressions has to be copied here
        ' as well. Example with no discounts and no special cancellation: liquidated 130, paid
        ' processed 60, paid unprocessed 5 and no cancellations give vlAPagar 65.
        glbSQL = glbSQL & " , vlInscritoProcessado + vlLiquidacao - vlEstornoLiquidacao "
        glbSQL = glbSQL & "   - (vlPagoProcessado+vlDescontoPagoNaoProcessado) "
        glbSQL = glbSQL & "   - (vlPagoNaoProcessado-vlDescontoPagoNaoProcessado) "
        glbSQL = glbSQL & "   - (vlCanceladoProcessado+vlDescontoCanceladoNaoProcessado) "
        glbSQL = glbSQL & "   - (vlCanceladoNaoProcessado-vlDescontoCanceladoNaoProcessado) "
        glbSQL = glbSQL & "     AS vlAPagar, "
        ' Unprocessed payable: unprocessed inscription minus the adjusted unprocessed cancellation
        ' minus the adjusted unprocessed payment, written in lower case but naming the same
        ' columns. Example: inscribed unprocessed 200; cancelled unprocessed 20 with discount 20
        ' and special 5 gives a cancellation term of 5; paid unprocessed 15 with discount 10 gives
        ' a payment term of 5; the result is 200 − 5 − 5 = 190.
        glbSQL = glbSQL & " (vlinscritonaoprocessado - (vlcanceladonaoprocessado - vldescontocanceladonaoprocessado + vlcanceladoespecialnaoprocessado) ) - ( ( vlpagonaoprocessado - vldescontopagonaoprocessado )) vlAPagarNaoProcessado,"
        ' The reversal totals of payments and of processed cancellations pass through as the
        ' QRPPRE layer computed them, so they can be reported beside the netted values.
        glbSQL = glbSQL & "     vlEstornoPagoProcessado,"
        glbSQL = glbSQL & "     vlEstornoPagoNaoProcessado,"
        glbSQL = glbSQL & "     vlEstornoCanceladoProcessado,"
        ' Yields 0 unless the unprocessed cancellation expression, the one aliased
        ' vlCanceladoNaoProcessado above, comes out negative; in that case the THEN expression is
        ' reported.
        glbSQL = glbSQL & "     CASE WHEN vlCanceladoNaoProcessado-vlDescontoCanceladoNaoProcessado+vlCanceladoEspecialNaoProcessado < 0 THEN vlCanceladoNaoProcessado-vlDescontoCanceladoNaoProcessado+vlCanceladoEspecialNaoProcessado * -1 ELSE 0 END vlEstornoCanceladoNaoProcessado "
        ' Each nesting level opens a derived table here and closes it near the end with an alias.
        ' The layers exist because each one needs columns computed by the layer beneath it, and
        ' SQL cannot use an alias in the same SELECT that defines it.
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "

        ' Layer that adds vlDescontoPagoNaoProcessado. It takes whatever part of
        ' vlEstornoLiquidacaoAnoAnterior was not already used by vlDescontoCanceladoNaoProcessado
        ' in the layer below, capped by vlPagoNaoProcessado. It is 0 when nothing is left over or
        ' when nothing unprocessed was paid. Example: a prior-year reversal of 30 and a
        ' cancellation discount of 20 leave 10. Paid unprocessed 15 then gives a discount of 10,
        ' and paid unprocessed 6 gives 6.
        glbSQL = glbSQL & " select *, case when vlEstornoLiquidacaoAnoAnterior-vlDescontoCanceladoNaoProcessado > 0 "
        glbSQL = glbSQL & " then "
        glbSQL = glbSQL & "    case when vlPagoNaoProcessado > 0 "
        glbSQL = glbSQL & "    then "
        ' Picks the smaller of paid unprocessed and the leftover reversal. When the two are equal,
        ' the ELSE branch returns vlPagoNaoProcessado, which is the same value.
        glbSQL = glbSQL & "       case when vlPagoNaoProcessado > (vlEstornoLiquidacaoAnoAnterior - vlDescontoCanceladoNaoProcessado) "
        glbSQL = glbSQL & "       then "
        glbSQL = glbSQL & "          (vlEstornoLiquidacaoAnoAnterior - vlDescontoCanceladoNaoProcessado) "
        glbSQL = glbSQL & "       Else "
        glbSQL = glbSQL & "          vlPagoNaoProcessado "
        glbSQL = glbSQL & "       End "
        glbSQL = glbSQL & "    Else "
        ' Zero when the unprocessed payment is not positive, so a zero or negative net payment is
        ' never discounted.
        glbSQL = glbSQL & " 0 "
        glbSQL = glbSQL & "    End "
        glbSQL = glbSQL & " Else "
        glbSQL = glbSQL & " 0 "
        ' select * carries every column of the layer below, so the outer SELECT can read both
        ' discount columns along with every netted amount.
        glbSQL = glbSQL & " end vlDescontoPagoNaoProcessado "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "

        ' Layer that adds vlDescontoCanceladoNaoProcessado: the prior-year liquidation reversal is
        ' applied first against unprocessed cancellations, up to the smaller of the two. Example:
        ' reversal 30 and cancelled unprocessed 50 give 30; reversal 30 and cancelled unprocessed
        ' 20 give 20; if either value is not positive the result is 0. The payment discount in the
        ' layer above subtracts this result, so cancellations use up the reversal before payments
        ' do.
        glbSQL = glbSQL & " select *, case when vlEstornoLiquidacaoAnoAnterior > 0 "
        glbSQL = glbSQL & " then "
        glbSQL = glbSQL & "    case when vlCanceladoNaoProcessado > 0 "
        glbSQL = glbSQL & "    then "
        glbSQL = glbSQL & "       case when vlCanceladoNaoProcessado > vlEstornoLiquidacaoAnoAnterior "
        glbSQL = glbSQL & "       then "
        glbSQL = glbSQL & "          vlEstornoLiquidacaoAnoAnterior "
        glbSQL = glbSQL & "       Else "
        glbSQL = glbSQL & "          vlCanceladoNaoProcessado "
        glbSQL = glbSQL & "       End "
        glbSQL = glbSQL & "    Else "
        glbSQL = glbSQL & " 0 "
        glbSQL = glbSQL & "    End "
        glbSQL = glbSQL & " Else "
        glbSQL = glbSQL & " 0 "
        ' Named so that the layer above can subtract it from vlEstornoLiquidacaoAnoAnterior when
        ' sizing the payment discount.
        glbSQL = glbSQL & " end vlDescontoCanceladoNaoProcessado "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "

        ' QRPPRE layer: turns the raw per-movement sums into net figures, one row per QRP key.
        ' Keys and classification columns pass through unchanged. The arithmetic works on values
        ' the join layer already coalesced to 0, so a missing movement kind contributes nothing
        ' instead of turning the whole expression to NULL.
        glbSQL = glbSQL & " select QRPPRE.idTipoDado, QRPPRE.dsTipoDado, QRPPRE.nrEmpenho, QRPPRE.nrSequenciaSubempenho, QRPPRE.dtAnoEmissao, QRPPRE.cdFonteRecurso, QRPPRE.cdAplicacao, QRPPRE.cdOrgaoRestos, QRPPRE.idNaturezaDespesaRestos, QRPPRE.dtMovimento, QRPPRE.cdUnidadeGestora, QRPPRE.idGastosSaude, QRPPRE.idGastosEducacao, QRPPRE.idDispFinanceira, QRPPRE.idPrecatorio, QRPPRE.cdCategoriaRestos"
        glbSQL = glbSQL & " , QRPPRE.vlInscritoProcessado"
        glbSQL = glbSQL & " , QRPPRE.vlInscritoNaoProcessado"
        glbSQL = glbSQL & " , QRPPRE.vlLiquidacao "
        glbSQL = glbSQL & " , QRPPRE.vlEstornoLiquidacao "
        glbSQL = glbSQL & " , QRPPRE.vlEstornoLiquidacaoAnoAnterior "
        ' Net processed payment: payments plus accounting and revenue retentions plus reversals of
        ' account statements, minus payment reversals, reversals of both retentions, and account
        ' statements. Example: paid 100, accounting retention 10, revenue retention 0, statement
        ' reversal 0, payment reversal 20 and statement 5 give 100 + 10 − (20 + 5) = 85.
        glbSQL = glbSQL & " , QRPPRE.vlPagoProcessado+QRPPRE.vlRetencaoContabilProcessado+QRPPRE.vlRetencaoReceitaProcessado+QRPPRE.vlEstornoPrestacaoContasProcessado-(QRPPRE.vlEstornoPagoProcessado+QRPPRE.vlEstornoRetencaoContabilProcessado+QRPPRE.vlEstornoRetencaoReceitaProcessado+QRPPRE.vlPrestacaoContasProcessado) vlPagoProcessado "
        ' Same netting for the unprocessed side, built from the unprocessed counterpart of each
        ' sum.
        glbSQL = glbSQL & " , QRPPRE.vlPagoNaoProcessado+QRPPRE.vlRetencaoContabilNaoProcessado+QRPPRE.vlRetencaoReceitaNaoProcessado+QRPPRE.vlEstornoPrestacaoContasNaoProcessado-(QRPPRE.vlEstornoPagoNaoProcessado+QRPPRE.vlEstornoRetencaoContabilNaoProcessado+QRPPRE.vlEstornoRetencaoReceitaNaoProcessado+QRPPRE.vlPrestacaoContasNaoProcessado) vlPagoNaoProcessado "
        ' Processed cancellations net of their reversals. QREC yields only a processed reversal
        ' figure, so the unprocessed cancellation on the next line passes through without a
        ' reversal.
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoProcessado-QRPPRE.vlEstornoCanceladoProcessado vlCanceladoProcessado "
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoNaoProcessado vlCanceladoNaoProcessado "
        ' Special-reservation cancellation net of its reversal. Both sides come from QRCE and
        ' QRECE, and neither of them is split by a processed flag.
        glbSQL = glbSQL & " , QRPPRE.vlCanceladoEspecialNaoProcessado-QRPPRE.vlEstornoCanceladoEspecialNaoProcessado vlCanceladoEspecialNaoProcessado "
        ' Gross reversal totals, kept apart from the netted payments so that the outer SELECT can
        ' report them. Account statements are counted here together with payment and retention
        ' reversals, matching the side they take in the netting above.
        glbSQL = glbSQL & " , QRPPRE.vlEstornoPagoProcessado+QRPPRE.vlEstornoRetencaoContabilProcessado+QRPPRE.vlEstornoRetencaoReceitaProcessado+QRPPRE.vlPrestacaoContasProcessado vlEstornoPagoProcessado "
        glbSQL = glbSQL & " , QRPPRE.vlEstornoPagoNaoProcessado+QRPPRE.vlEstornoRetencaoContabilNaoProcessado+QRPPRE.vlEstornoRetencaoReceitaNaoProcessado+QRPPRE.vlPrestacaoContasNaoProcessado vlEstornoPagoNaoProcessado "
        glbSQL = glbSQL & " , QRPPRE.vlEstornoCanceladoProcessado "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "

        ' Innermost SELECT, aliased QRPPRE when it is closed: the QRP key rows with one coalesced
        ' column per movement kind. Each aggregate subquery is joined with LEFT JOIN. A key row
        ' with no movements of a kind therefore still appears, and COALESCE turns its missing sum
        ' into 0.
        glbSQL = glbSQL & " select QRP.idTipoDado, QRP.dsTipoDado, QRP.nrEmpenho, QRP.nrSequenciaSubempenho, QRP.dtAnoEmissao, QRP.cdFonteRecurso, QRP.cdAplicacao, QRP.cdOrgaoRestos, QRP.idNaturezaDespesaRestos, QRP.dtMovimento, QRP.cdUnidadeGestora, QRP.idGastosSaude, QRP.idGastosEducacao, QRP.idDispFinanceira,  QRP.idPrecatorio, QRP.cdCategoriaRestos"
        glbSQL = glbSQL & " , COALESCE(QVI.vlInscritoProcessado,0) vlInscritoProcessado "
        glbSQL = glbSQL & " , COALESCE(QVI.vlInscritoNaoProcessado,0) vlInscritoNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QL.vlLiquidacao,0) vlLiquidacao "
        glbSQL = glbSQL & " , COALESCE(QEL.vlEstornoLiquidacao,0) vlEstornoLiquidacao "
        ' The liquidation-reversal sum restricted to inMovimentoRestos = -1. Outside this
        ' pass-through it feeds only the two discount layers.
        glbSQL = glbSQL & " , COALESCE(QELAA.vlEstornoLiquidacaoAnoAnterior,0) vlEstornoLiquidacaoAnoAnterior "
        glbSQL = glbSQL & " , COALESCE(QP.vlPagoProcessado,0) vlPagoProcessado, COALESCE(QP.vlPagoNaoProcessado,0) vlPagoNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRRC.vlRetencaoContabilProcessado,0) vlRetencaoContabilProcessado, COALESCE(QRRC.vlRetencaoContabilNaoProcessado,0) vlRetencaoContabilNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRRR.vlRetencaoReceitaProcessado,0) vlRetencaoReceitaProcessado, COALESCE(QRRR.vlRetencaoReceitaNaoProcessado,0) vlRetencaoReceitaNaoProcessado "
        ' Renaming point: the QSP subquery names its sums vlEstornoPagamento..., and from here on
        ' they are called vlEstornoPago..., the names the outer layers use.
        glbSQL = glbSQL & " , COALESCE(QSP.vlEstornoPagamentoProcessado,0) vlEstornoPagoProcessado, COALESCE(QSP.vlEstornoPagamentoNaoProcessado,0) vlEstornoPagoNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QERC.vlEstornoRetencaoContabilProcessado,0) vlEstornoRetencaoContabilProcessado, COALESCE(QERC.vlEstornoRetencaoContabilNaoProcessado,0) vlEstornoRetencaoContabilNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QERR.vlEstornoRetencaoReceitaProcessado,0) vlEstornoRetencaoReceitaProcessado, COALESCE(QERR.vlEstornoRetencaoReceitaNaoProcessado,0)vlEstornoRetencaoReceitaNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRC.vlCanceladoProcessado,0) vlCanceladoProcessado, COALESCE(QRC.vlCanceladoNaoProcessado,0) vlCanceladoNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QREC.vlEstornoCanceladoProcessado,0) vlEstornoCanceladoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRCE.vlCanceladoEspecialNaoProcessado,0) vlCanceladoEspecialNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRECE.vlEstornoCanceladoEspecialNaoProcessado,0) vlEstornoCanceladoEspecialNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QRPC.vlPrestacaoContasProcessado,0) vlPrestacaoContasProcessado, COALESCE(QRPC.vlPrestacaoContasNaoProcessado,0) vlPrestacaoContasNaoProcessado "
        glbSQL = glbSQL & " , COALESCE(QREPC.vlEstornoPrestacaoContasProcessado,0) vlEstornoPrestacaoContasProcessado, COALESCE(QREPC.vlEstornoPrestacaoContasNaoProcessado,0) vlEstornoPrestacaoContasNaoProcessado "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        'LISTA DAS PRINCIPAIS CHAVES => EMPENHO, SEQ. SUBEMP, EXERCICIO E DT.MOV.
        glbSQL = glbSQL & ""
        glbSQL = glbSQL & ""
        ' First half of the QRP key set: each commitment is joined with its per-sub-commitment
        ' values and with its movements, giving one row per distinct movement date. Every
        ' aggregate below is joined onto these rows, so a sum whose key and date have no QRP row
        ' does not reach the view.
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.idTipoDado, QueryEmpenhoGeral.dsTipoDado, QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, "
        glbSQL = glbSQL & " MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio, QueryEmpenhoGeral.cdCategoriaRestos "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral INNER JOIN " & strDatabaseAnterior & "QueryValoresEmpenhoGeral QueryValoresEmpenhoGeral"
        glbSQL = glbSQL & " ON QueryEmpenhoGeral.nrEmpenho = QueryValoresEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND QueryEmpenhoGeral.dtAnoEmissao = QueryValoresEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND QueryEmpenhoGeral.cdUnidadeGestora = QueryValoresEmpenhoGeral.cdUnidadeGestora "
        ' The movement join also matches on the sub-commitment sequence, so a movement lands on
        ' the row of its own sub-commitment. Every aggregate subquery applies the same idEmpenho =
        ' 1 filter to its MOV rows, so the key rows and the sums are drawn from the same kind of
        ' movement.
        glbSQL = glbSQL & " INNER JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.nrSequenciaSubempenho = QueryValoresEmpenhoGeral.nrSequenciaSubempenho "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        ' Only commitments issued before the requested exercise are included. CInt is applied to
        ' parDtExercicio while the text is built, so the year enters the SQL as an integer
        ' literal. The second half and QVI repeat this filter. The aggregate subqueries do not;
        ' they reach only earlier-year commitments through their join to QRP.
        glbSQL = glbSQL & " Where QueryEmpenhoGeral.dtAnoEmissao < " & CInt(parDtExercicio)
        ' A GROUP BY over every selected column, with no aggregate, only collapses duplicate rows,
        ' such as several movements of one sub-commitment on the same day.
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.idTipoDado, QueryEmpenhoGeral.dsTipoDado, QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio, QueryEmpenhoGeral.cdCategoriaRestos "
        glbSQL = glbSQL & " "
        ' UNION, not UNION ALL. A date produced by both halves, such as a sub-commitment 0
        ' movement on the emission date, yields one row instead of two identical rows that would
        ' each carry the joined sums.
        glbSQL = glbSQL & " UNION"
        glbSQL = glbSQL & " "
        ' Second half: one row per commitment at its emission date, with dtEmissaoEmpenho filling
        ' the dtMovimento column. This gives QVI a row to attach the inscribed amounts to even
        ' when no movement exists on that date.
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.idTipoDado, QueryEmpenhoGeral.dsTipoDado, QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, "
        glbSQL = glbSQL & " QueryEmpenhoGeral.dtEmissaoEmpenho , QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio, QueryEmpenhoGeral.cdCategoriaRestos "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral INNER JOIN " & strDatabaseAnterior & "QueryValoresEmpenhoGeral QueryValoresEmpenhoGeral"
        glbSQL = glbSQL & " ON QueryEmpenhoGeral.nrEmpenho = QueryValoresEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND QueryEmpenhoGeral.dtAnoEmissao = QueryValoresEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND QueryEmpenhoGeral.cdUnidadeGestora = QueryValoresEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " Where QueryEmpenhoGeral.dtAnoEmissao < " & CInt(parDtExercicio)
        ' Restricting to sub-commitment 0 keeps one emission-date row per commitment, not one per
        ' sub-commitment.
        glbSQL = glbSQL & " AND QueryValoresEmpenhoGeral.nrSequenciaSubEmpenho = 0"
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.idTipoDado, QueryEmpenhoGeral.dsTipoDado, QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, QueryEmpenhoGeral.dtEmissaoEmpenho, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio, QueryEmpenhoGeral.cdCategoriaRestos "
        glbSQL = glbSQL & ""
        glbSQL = glbSQL & ""
        ' Closes the key set as QRP. Every LEFT JOIN below matches on QRP's nrEmpenho,
        ' nrSequenciaSubempenho, dtAnoEmissao, cdUnidadeGestora and dtMovimento.
        glbSQL = glbSQL & " ) QRP "

        '==> [Saldo Inicial Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        '=================================================================================================================================================================================
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & ""
        ' QVI sums the initial processed and unprocessed amounts per commitment. Its WHERE tests a
        ' QueryValoresEmpenhoGeral column, which is NULL on unmatched rows of the LEFT JOIN. Those
        ' rows are therefore discarded, and only commitments that have a sub-commitment 0 values
        ' row contribute.
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, QueryEmpenhoGeral.dtEmissaoEmpenho, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " , COALESCE(SUM(QueryValoresEmpenhoGeral.vlInicialProcessado), 0) vlInscritoProcessado "
        glbSQL = glbSQL & " , COALESCE(SUM(QueryValoresEmpenhoGeral.vlInicialNaoProcessado), 0) vlInscritoNaoProcessado "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral LEFT JOIN " & strDatabaseAnterior & "QueryValoresEmpenhoGeral QueryValoresEmpenhoGeral"
        glbSQL = glbSQL & " ON QueryValoresEmpenhoGeral.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora"
        glbSQL = glbSQL & " AND QueryValoresEmpenhoGeral.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao"
        glbSQL = glbSQL & " AND QueryValoresEmpenhoGeral.nrEmpenho = QueryEmpenhoGeral.nrEmpenho"
        glbSQL = glbSQL & " WHERE QueryEmpenhoGeral.dtAnoEmissao < " & CInt(parDtExercicio)
        glbSQL = glbSQL & " AND QueryValoresEmpenhoGeral.nrSequenciaSubEmpenho = 0"
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, QueryValoresEmpenhoGeral.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao,  QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, QueryEmpenhoGeral.dtEmissaoEmpenho, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio "
        ' QVI joins on dtEmissaoEmpenho rather than a movement date, so the inscribed amounts
        ' appear only on the emission-date row of sub-commitment 0. On every other row of the same
        ' commitment they coalesce to 0. This keeps the initial amounts from being repeated once
        ' per date when the view's rows are summed.
        glbSQL = glbSQL & " ) QVI on QVI.nrEmpenho = QRP.nrEmpenho and QVI.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QVI.dtAnoEmissao = QRP.dtAnoEmissao and QVI.cdUnidadeGestora = QRP.cdUnidadeGestora  and QVI.dtEmissaoEmpenho  = QRP.dtMovimento "
        '=================================================================================================================================================================================

        '==> [Liquidação]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        ' Each aggregate below follows one pattern. QueryEmpenhoGeral is joined with LEFT JOIN to
        ' QueryMovimentoGeral on commitment, year and unit, with idEmpenho = 1, then filtered by
        ' movement-type and system-history codes. The result is grouped down to sub-commitment and
        ' movement date so it matches QRP's keys. The WHERE on MOV columns drops commitments with
        ' no matching movement, and the outer LEFT JOIN fills those with 0.
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao,QueryEmpenhoGeral.idDispFinanceira,  QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlLiquidacao "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        ' Liquidations count only rows with inMovimentoRestos = -1 that are of type 443, or of
        ' type 440 with system history 540.
        glbSQL = glbSQL & " Where MOV.inMovimentoRestos = -1 "
        glbSQL = glbSQL & " AND "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (443)) "
        glbSQL = glbSQL & " OR "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (440) AND MOV.cdHistoricoSistema in (540)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        ' Joined with the movement date as well, so each liquidation lands on the QRP row for the
        ' day it was posted.
        glbSQL = glbSQL & " ) QL on QL.nrEmpenho = QRP.nrEmpenho and QL.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QL.dtAnoEmissao = QRP.dtAnoEmissao and QL.cdUnidadeGestora = QRP.cdUnidadeGestora and QL.dtMovimento = QRP.dtMovimento"

        '==> [Estorno da Liquidação]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlEstornoLiquidacao "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        ' Unlike QL and QELAA, this reversal sum has no inMovimentoRestos filter, so it takes
        ' every row of type 444, or of type 441 with history 541.
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (444)) "
        glbSQL = glbSQL & " OR "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (441) AND MOV.cdHistoricoSistema in (541)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " ) QEL on QEL.nrEmpenho = QRP.nrEmpenho and QEL.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QEL.dtAnoEmissao = QRP.dtAnoEmissao and QEL.cdUnidadeGestora = QRP.cdUnidadeGestora and QEL.dtMovimento = QRP.dtMovimento"

        '==> [Estorno da Liquidação de ano anterior]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlEstornoLiquidacaoAnoAnterior "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        ' Same codes as QEL plus inMovimentoRestos = -1, so this sum is drawn from a subset of the
        ' rows QEL sums.
        glbSQL = glbSQL & " Where MOV.inMovimentoRestos = -1 "
        glbSQL = glbSQL & " AND "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (444)) "
        glbSQL = glbSQL & " OR "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (441) AND MOV.cdHistoricoSistema in (541)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " ) QELAA on QELAA.nrEmpenho = QRP.nrEmpenho and QELAA.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QELAA.dtAnoEmissao = QRP.dtAnoEmissao and QELAA.cdUnidadeGestora = QRP.cdUnidadeGestora and QELAA.dtMovimento = QRP.dtMovimento"

        '==> [Pagamento Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        '-- Pagamento Processado
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos =  0 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoNaoProcessado "

        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado =  0 THEN MOV.vlMovimento ELSE 0 END), 0) vlPagoNaoProcessado "

        End If
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        '- Pagamento Restos
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (536) AND MOV.cdHistoricoPadrao <> 576) "
        glbSQL = glbSQL & " OR "
        '- Pagamento Reinscrito
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (543)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " ) QP on QP.nrEmpenho = QRP.nrEmpenho and QP.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QP.dtAnoEmissao = QRP.dtAnoEmissao and QP.cdUnidadeGestora = QRP.cdUnidadeGestora and QP.dtMovimento = QRP.dtMovimento "

        '==> [Retenção Contábil Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        ' The retention subqueries take the processed split from a different row. EP sums
        ' retentions per nrSequenciaSistema, and MV is the movement whose nrSequencia equals that
        ' value in the same unit. The flag read is therefore the referenced movement's, not the
        ' retention row's own.
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoContabilNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        ' The grouping includes MOV.nrSequenciaSistema so that retentions pointing at different
        ' movements stay separate until each one is matched to its own MV row.
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'tipo de movimento 453: PAGAMENTO
        'historico sistema 455: RETENCAO CONTABIL
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (455)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        ' If no MV row matches, both CASE expressions see NULL flags and fall to ELSE. That
        ' retention amount then reaches neither the processed nor the unprocessed column and drops
        ' out of the netted payment.
        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        ' This second GROUP BY leaves out nrSequenciaSistema, collapsing the per-reference sums
        ' back to QRP's key level.
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, ep.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QRRC on QRRC.nrEmpenho = QRP.nrEmpenho and QRRC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRRC.dtAnoEmissao = QRP.dtAnoEmissao and QRRC.cdUnidadeGestora = QRP.cdUnidadeGestora  and QRRC.dtMovimento = QRP.dtMovimento "

        '==> [Retenção Receita Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & "  ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, ep.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlRetencaoReceitaNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        ' Revenue retentions: type 472 with system history 455. Otherwise the subquery is built
        ' exactly like QRRC, including reading the flag from the referenced movement.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (472) AND MOV.cdHistoricoSistema in (455)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao,EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QRRR on QRRR.nrEmpenho = QRP.nrEmpenho and QRRR.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRRR.dtAnoEmissao = QRP.dtAnoEmissao and QRRR.cdUnidadeGestora = QRP.cdUnidadeGestora  and QRRR.dtMovimento = QRP.dtMovimento "

        '==> [Estorno do Pagamento Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPagamentoNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'Estorno do Pagamento Processado e Não Processado
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (537) AND MOV.cdHistoricoPadrao <> 577) "
        glbSQL = glbSQL & " OR "
        'Estorno do Pagamento Reinscrito
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (544)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QSP "
        glbSQL = glbSQL & " ON  QSP.dtMovimento = QRP.dtMovimento "
        glbSQL = glbSQL & " AND QSP.nrEmpenho = QRP.nrEmpenho and QSP.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QSP.dtAnoEmissao = QRP.dtAnoEmissao and QSP.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Estorno da Retenção Contábil Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoContabilNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        ' Reversals of accounting retention look two steps back. EP1 holds reversal sums per
        ' referenced movement. MV1 is that referenced movement, and its own nrSequenciaSistema
        ' becomes the key carried forward. The outer MV join then fetches the movement MV1 refers
        ' to, so the processed flag comes from two references up the chain, not one.
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (456)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao,QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP1 "

        ' If MV1 is missing, MV1.nrSequenciaSistema is NULL and the outer MV join cannot match, so
        ' the amount is counted in neither column.
        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV1 "
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora "
        ' Grouping by MV1.nrSequenciaSistema merges reversals whose referenced movements point
        ' back to the same earlier movement.
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao,EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QERC on QERC.dtMovimento = QRP.dtMovimento AND QERC.nrEmpenho = QRP.nrEmpenho and QERC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QERC.dtAnoEmissao = QRP.dtAnoEmissao and QERC.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Estorno da Retenção Receita Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoRetencaoReceitaNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao,QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        ' Revenue-retention reversals: type 473 with system history 456, resolved through the same
        ' two-step reference chain as QERC.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (473) AND MOV.cdHistoricoSistema in (456)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP1 "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV1 "
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QERR on QERR.dtMovimento = QRP.dtMovimento AND QERR.nrEmpenho = QRP.nrEmpenho and QERR.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QERR.dtAnoEmissao = QRP.dtAnoEmissao and QERR.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Cancelamento Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        '-- Cancelamento Processado
        'tipo de movimento 453: PAGAMENTO
        'historico sistema 536: EMISSAO DE PAGAMENTO DE RESTOS A PAGAR
        'historico padrao 576: CANCELAMENTO DE PAGAMENTO
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            ' Unlike the retention and reversal sections, cancellations read the flag from their
            ' own MOV row, so no reference lookup is needed.
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inMovimentoRestos =  0 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado = -1 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN MOV.inProcessado =  0 THEN MOV.vlMovimento ELSE 0 END), 0) vlCanceladoNaoProcessado "
        End If
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'Pagamento restos Cancelado
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (536) AND MOV.cdHistoricoPadrao in (576)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " ) QRC on QRC.dtMovimento = QRP.dtMovimento and QRC.nrEmpenho = QRP.nrEmpenho and QRC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRC.dtAnoEmissao = QRP.dtAnoEmissao and QRC.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Estorno do Cancelamento Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            ' Only a processed figure is produced for cancellation reversals, and the QRPPRE layer
            ' subtracts it from vlCanceladoProcessado alone.
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoCanceladoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        ' Here MV1.nrSequencia is carried forward, not MV1.nrSequenciaSistema as in QERC. The
        ' outer MV join on EP.nrSequencia therefore finds the same movement MV1 did, and the flag
        ' comes from the directly referenced movement, one step back.
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho ,EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequencia, sum(EP1.vlMovimento) vlMovimento "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'Estorno de Pagamento Restos Cancelado
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (537) AND MOV.cdHistoricoPadrao in (577)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP1 "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV1 "
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequencia "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequencia "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QREC on QREC.dtMovimento = QRP.dtMovimento AND QREC.nrEmpenho = QRP.nrEmpenho and QREC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QREC.dtAnoEmissao = QRP.dtAnoEmissao and QREC.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Cancelamento da Reserva de Especial Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        ' Special-reservation cancellations are summed without a processed split. The outer layers
        ' use the sum only in their unprocessed formulas.
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlCanceladoEspecialNaoProcessado "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'tipo de movimento 433: CANCELAMENTO DE RESERVA
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (433) AND MOV.cdHistoricoSistema in (576)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio "
        glbSQL = glbSQL & " ) QRCE on QRCE.dtMovimento = QRP.dtMovimento AND QRCE.nrEmpenho = QRP.nrEmpenho and QRCE.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRCE.dtAnoEmissao = QRP.dtAnoEmissao and QRCE.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Estorno do Cancelamento da Reserva de Especial Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        ' Sum of reversals with no flag split. The SELECT reads no column from the MV1 and MV
        ' joins below, and as LEFT JOINs they remove no rows.
        glbSQL = glbSQL & " , COALESCE(SUM(EP.vlMovimento), 0) vlEstornoCanceladoEspecialNaoProcessado "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho ,EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        'tipo de movimento 434: ESTORNO DE CANCELAMENTO DE RESERVA
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (434) AND MOV.cdHistoricoSistema in (577)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP1 "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV1 "
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoReStos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QRECE on QRECE.dtMovimento = QRP.dtMovimento AND QRECE.nrEmpenho = QRP.nrEmpenho and QRECE.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRECE.dtAnoEmissao = QRP.dtAnoEmissao and QRECE.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Prestação de Contas Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlPrestacaoContasNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        ' Account statements: type 454 with system history 512, kept only when a referenced
        ' movement exists in the same unit with inmovimentorestos = 0.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (454) AND MOV.cdHistoricoSistema in (512)) "
        glbSQL = glbSQL & " ) "
        ' The scalar subquery returns 1 when such a movement exists and NULL when none does, so IS
        ' NOT NULL works as an existence test. TOP 1 keeps the subquery to a single row, as a
        ' scalar subquery requires. TOP is SQL Server syntax, like the .dbo. prefixes used on the
        ' prior-year path.
        glbSQL = glbSQL & "  AND (SELECT TOP 1 1"
        glbSQL = glbSQL & "  FROM   " & strDatabaseAnterior & "querymovimentogeral pai836"
        glbSQL = glbSQL & "  Where pai836.nrSequencia = mov.nrSequenciaSistema"
        glbSQL = glbSQL & "  AND pai836.cdunidadegestora = mov.cdunidadegestora"
        glbSQL = glbSQL & "  AND pai836.inmovimentorestos = 0) IS NOT NULL"
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        ' The processed split then reads its flag from the referenced movement, the same kind of
        ' row the existence test above checked.
        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QRPC on QRPC.dtMovimento = QRP.dtMovimento AND QRPC.nrEmpenho = QRP.nrEmpenho and QRPC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QRPC.dtAnoEmissao = QRP.dtAnoEmissao and QRPC.cdUnidadeGestora = QRP.cdUnidadeGestora "

        '==> [Estorno da Prestação de Contas Processado/Não Processado]
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        If glbExercicio <= 2013 Or Not fugExisteCampoTabela("inProcessado", "MOVIMENTO", CType(2, enuBancoFinanceira)) Then
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inMovimentoRestos =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasNaoProcessado "
        Else
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado = -1 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasProcessado "
            glbSQL = glbSQL & " , COALESCE(SUM(CASE WHEN mv.inProcessado =  0 THEN EP.vlMovimento ELSE 0 END), 0) vlEstornoPrestacaoContasNaoProcessado "
        End If
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " select EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema, sum(EP1.vlMovimento) vlMovimento "
        glbSQL = glbSQL & " from "
        glbSQL = glbSQL & " ( "
        glbSQL = glbSQL & " SELECT QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " , COALESCE(SUM(MOV.vlMovimento), 0) vlMovimento "
        glbSQL = glbSQL & " from " & strDatabaseAnterior & "QueryEmpenhoGeral QueryEmpenhoGeral"
        glbSQL = glbSQL & " LEFT JOIN " & strDatabaseAnterior & "QueryMovimentoGeral MOV ON MOV.nrEmpenho = QueryEmpenhoGeral.nrEmpenho "
        glbSQL = glbSQL & " AND MOV.dtAnoEmissao = QueryEmpenhoGeral.dtAnoEmissao "
        glbSQL = glbSQL & " AND MOV.cdUnidadeGestora = QueryEmpenhoGeral.cdUnidadeGestora "
        glbSQL = glbSQL & " AND MOV.idEmpenho = 1"
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " ( "
        ' Reversals of account statements: type 453 with system history 513, resolved through the
        ' two-step reference chain used by QERC and without any existence test.
        glbSQL = glbSQL & " (MOV.cdTipoMovimento in (453) AND MOV.cdHistoricoSistema in (513)) "
        glbSQL = glbSQL & " ) "
        glbSQL = glbSQL & " GROUP BY QueryEmpenhoGeral.nrEmpenho, MOV.nrSequenciaSubempenho, QueryEmpenhoGeral.dtAnoEmissao, QueryEmpenhoGeral.cdFonteRecurso, QueryEmpenhoGeral.cdAplicacao, QueryEmpenhoGeral.cdOrgaoRestos, QueryEmpenhoGeral.idNaturezaDespesaRestos, MOV.dtMovimento, QueryEmpenhoGeral.cdUnidadeGestora, QueryEmpenhoGeral.idGastosSaude, QueryEmpenhoGeral.idGastosEducacao, QueryEmpenhoGeral.idDispFinanceira, QueryEmpenhoGeral.idPrecatorio, MOV.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP1 "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV1 "
        glbSQL = glbSQL & " on MV1.nrSequencia = EP1.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV1.cdUnidadeGestora = EP1.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP1.nrEmpenho, EP1.nrSequenciaSubempenho, EP1.dtAnoEmissao, EP1.cdFonteRecurso, EP1.cdAplicacao, EP1.cdOrgaoRestos, EP1.idNaturezaDespesaRestos, EP1.dtMovimento, EP1.cdUnidadeGestora, EP1.idGastosSaude, EP1.idGastosEducacao, EP1.idDispFinanceira, EP1.idPrecatorio, MV1.nrSequenciaSistema "
        glbSQL = glbSQL & " ) EP "

        glbSQL = glbSQL & " left join " & strDatabaseAnterior & "QueryMovimentoGeral MV "
        glbSQL = glbSQL & " on MV.nrSequencia = EP.nrSequenciaSistema "
        glbSQL = glbSQL & " and MV.cdUnidadeGestora = EP.cdUnidadeGestora "
        glbSQL = glbSQL & " group by EP.nrEmpenho, EP.nrSequenciaSubempenho, EP.dtAnoEmissao, EP.cdFonteRecurso, EP.cdAplicacao, EP.cdOrgaoRestos, EP.idNaturezaDespesaRestos, EP.dtMovimento, EP.cdUnidadeGestora, EP.idGastosSaude, EP.idGastosEducacao, EP.idDispFinanceira, EP.idPrecatorio "
        glbSQL = glbSQL & " ) QREPC on QREPC.dtMovimento = QRP.dtMovimento AND QREPC.nrEmpenho = QRP.nrEmpenho and QREPC.nrSequenciaSubempenho = QRP.nrSequenciaSubempenho AND QREPC.dtAnoEmissao = QRP.dtAnoEmissao and QREPC.cdUnidadeGestora = QRP.cdUnidadeGestora "

        ' These four closings name the nested layers from the inside out. QRPPRE holds the raw
        ' sums, RES the netted amounts, calculo adds the cancellation discount and resultado adds
        ' the payment discount. The outermost SELECT reads from resultado.
        glbSQL = glbSQL & " ) QRPPRE "
        glbSQL = glbSQL & " ) RES "
        glbSQL = glbSQL & " ) calculo "
        glbSQL = glbSQL & " ) resultado "

        ' Prior-year path: the view gets the year suffix also used by the DROP above, so it is
        ' created beside the current-year view instead of replacing it.
        If parDtExercicio <> Year(VariaveisGlobais.glbDtMovimento) Then
            If Not supCreateRecordset("CREATE VIEW QuerySaldoRestosAPagar" & strPrefixoExercicioAnterior & " AS " & glbSQL, 640, glbDatabaseMvto, glbDatabaseMvtoODBC, tpDB_DYNASET, glbPlataforma) Then
            End If
        Else
            ' Current-year path: on failure, control jumps to Saida while the function value is
            ' still False, so the caller learns the view was not created.
            If Not supCreateRecordset("CREATE VIEW QuerySaldoRestosAPagar AS " & glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, tpDB_DYNASET, glbPlataforma) Then GoTo Saida

        End If
        ' Reached after either CREATE branch that did not jump to Saida.
        funCriaViewQuerySaldoRestos = True
' Saida is a plain exit label, so the function returns whatever value was set before the jump.
Saida:
        Exit Function

    End Function


End Module
