' Rebuilds the database view DATAVIEW_SALDO_EMPENHO_RESTOS and checks whether a TipoAtualizacao
' code exists. The view is built as one SQL string in the shared glbSQL. Movement rows from
' DATAVIEW_MOVIMENTO and DATAVIEW_MOVIMENTO_RESTOS, each joined to Empenho, are merged by a UNION.
' A middle layer derives year-dependent amounts per row, and the outer query sums them per
' movement key. The old view is always dropped first, and nothing is recreated when
' DATAVIEW_MOVIMENTO_RESTOS is absent. The lookup runs a one-row query and reads the result from
' the shared glbSnapShot.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Drops and recreates the view against glbDatabaseMvtoODBC, splicing glbExercicio into the
    ''' text as the reference year. Returns False only when the CREATE VIEW fails. Returns True when
    ''' it succeeds, or when the source view DATAVIEW_MOVIMENTO_RESTOS is missing.
    ''' </summary>
    Private Function fun_DATAVIEW_SALDO_EMPENHO_RESTOS() As Boolean

        ' The drop runs unconditionally and its result is ignored, so an existing view never
        ' blocks the CREATE below. On the early return it also leaves the database with no view at
        ' all.
        supExecutaSQL("DROP VIEW DATAVIEW_SALDO_EMPENHO_RESTOS", 128, glbDatabaseMvtoODBC)

        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"

        ' The second UNION branch reads DATAVIEW_MOVIMENTO_RESTOS, so without it the CREATE would
        ' fail. Returning True here means callers cannot tell "skipped" from "created".
        If Not supExisteSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then Return True

        glbSQL = "CREATE VIEW DATAVIEW_SALDO_EMPENHO_RESTOS as "
        glbSQL &= "SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, idEmpenho, inMovimentoRestos, inProcessado, "
        glbSQL &= "       nrSequenciaSubEmpenho, nrSequencia, nrSequenciaSistema, dtAnoMovimento, dtMovimento, "

        ' The same column check is repeated in the outer SELECT, both UNION branches and the GROUP
        ' BY. All four must agree, or the branch column lists and the grouping stop matching.
        If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS", enuBancoFinanceira.BANCO_CADPRO) Then
            glbSQL &= "     inNaoProcessadoLiquidado, "
        End If

        glbSQL &= "       cdFonteRecurso, cdAplicacao, cdFornecedor, "
        glbSQL &= "   idNaturezaDespesa, cdOrgao, cdUnidadeOrcamentaria, cdUnidadeExecutora, cdProjetoAtividade, cdFuncao, cdSubPrograma, cdPrograma,"
        glbSQL &= "    SUM(vlEmpenhadoBruto) vlEmpenhadoBruto,"
        glbSQL &= "    SUM(vlEmpenhadoLiquido) vlEmpenhadoLiquido,"
        glbSQL &= "    SUM(vlestornoliquidado) vlestornoliquidado,"
        glbSQL &= "    SUM(vlLiquidadoMenosEstorno) vlLiquidadoMenosEstorno,"
        glbSQL &= "    SUM(vlEmLiquidacaoMenosEstorno) vlEmLiquidacaoMenosEstorno,"
        glbSQL &= "    SUM(vlEmLiquidacaoDisponivel) vlEmLiquidacaoDisponivel,"
        glbSQL &= "    SUM(vlLiquidadoMenosEstornoSemEmLiquidacao) vlLiquidadoMenosEstornoSemEmLiquidacao,"
        glbSQL &= "    SUM(vlLiquidadoMenosEstornoComEmLiquidacao) vlLiquidadoMenosEstornoComEmLiquidacao,"

        ' The outer vlAnulado is already net of vlEstornoAnulado. The inner vlAnulado, used in
        ' vlAnuladoPosicaoEmpenho, is not.
        glbSQL &= "    SUM(vlAnulado-vlEstornoAnulado) vlAnulado, "
        glbSQL &= "    SUM(vlCancelamentoRestosMenosEstorno) vlCancelamentoRestosMenosEstorno,"
        glbSQL &= "    SUM(vlCancelamentoProcessadoMenosEstorno) vlCancelamentoProcessadoMenosEstorno,"
        glbSQL &= "    SUM(vlCancelamentoNaoProcessadoMenosEstorno) vlCancelamentoNaoProcessadoMenosEstorno,"
        glbSQL &= "    SUM(vlPagoMenosEstorno) vlPagoMenosEstorno, "
        glbSQL &= "    SUM(vlPago) vlPago, "
        glbSQL &= "    SUM(vlRetencaoMenosEstorno) vlRetencaoMenosEstorno,"

        glbSQL &= "    SUM(vlEstornoRetencao) vlEstornoRetencao,"
        glbSQL &= "    SUM(vlRetencaoMenosEstorno2) vlRetencaoMenosEstorno2,"
        glbSQL &= "    SUM(vlAPagarRestos)                   vlAPagarRestos,"
        glbSQL &= "    SUM(vlEmpenhadoPosicaoEmpenho) vlEmpenhadoPosicaoEmpenho,"
        glbSQL &= "    SUM(vlLiquidadoPosicaoEmpenho) vlLiquidadoPosicaoEmpenho,"
        glbSQL &= "    SUM(vlAnuladoPosicaoEmpenho) vlAnuladoPosicaoEmpenho,"
        glbSQL &= "    SUM(vlPagoPosicaoEmpenho) vlPagoPosicaoEmpenho,"
        glbSQL &= "    SUM(vlDevolucaoMenosEstorno) vlDevolucaoMenosEstorno, "
        glbSQL &= "    SUM(vlLiquidadoMenosEstornoExercicio) vlLiquidadoMenosEstornoExercicio,"
        glbSQL &= "    SUM(vlEstornoLiquidadoExercicio) vlEstornoLiquidadoExercicio,"


        glbSQL &= "    SUM(vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio) vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio,"
        glbSQL &= "    SUM(vlEstornoPagoNaoProcessadoFinanceiroExercicio) vlEstornoPagoNaoProcessadoFinanceiroExercicio,"
        glbSQL &= "    SUM(vlPagoProcessadoMenosEstornoExercicio) vlPagoProcessadoMenosEstornoExercicio,"
        glbSQL &= "    SUM(vlEstornoPagoProcessadoExercicio) vlEstornoPagoProcessadoExercicio,"

        glbSQL &= "    SUM(vlInscritoProcessado) vlInscritoProcessado,"
        glbSQL &= "    SUM(vlInscritoNaoProcessado) vlInscritoNaoProcessado,"
        glbSQL &= "    SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) vlEmLiquidacaoMenosEstornoNaoLiquidado,"

        ' glbExercicio is concatenated as text and the database evaluates the subtraction. With
        ' glbExercicio = 2024 the test becomes "dtAnoEmissao = 2024-1", so 2023 emissions go to
        ' the *Exercicio columns and anything older goes to *ExercicioAnterior.
        glbSQL &= "    SUM(CASE WHEN dtAnoEmissao   = " & glbExercicio & "-1 THEN vlInscritoNaoProcessado    ELSE 0 END) vlInscritoNaoProcessadoExercicio,"
        glbSQL &= "    SUM(CASE WHEN dtAnoEmissao   < " & glbExercicio & "-1 THEN vlInscritoNaoProcessado    ELSE 0 END) vlInscritoNaoProcessadoExercicioAnterior,"
        glbSQL &= "    SUM(CASE WHEN dtAnoEmissao   = " & glbExercicio & "-1 THEN vlInscritoProcessado       ELSE 0 END) vlInscritoProcessadoExercicio,"
        glbSQL &= "    SUM(CASE WHEN dtAnoEmissao   < " & glbExercicio & "-1 THEN vlInscritoProcessado       ELSE 0 END) vlInscritoProcessadoExercicioAnterior,"


        ' These keep only cancellations dated in the reference year. Earlier-year cancellations
        ' still count in the unfiltered vlCancelamento* sums above.
        glbSQL &= "    SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlCancelamentoProcessadoMenosEstorno    ELSE 0 END) vlCanceladoProcessado,"
        glbSQL &= "    SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlCancelamentoNaoProcessadoMenosEstorno ELSE 0 END) vlCanceladoNaoProcessado,"
        ' Per row the total is current-year liquidation plus inscribed processed, minus paid
        ' position, minus current-year processed cancellation. Example: 100 + 50 - 30 - 10 gives
        ' vlTotalPagar 110.
        glbSQL &= "    SUM(vlLiquidadoMenosEstornoExercicio"
        glbSQL &= "       + vlInscritoProcessado"
        glbSQL &= "       - vlPagoPosicaoEmpenho"
        glbSQL &= "       - (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlCancelamentoProcessadoMenosEstorno ELSE 0 END)) vlTotalPagar"
        glbSQL &= "	   ,idPrecatorio ,idDispFinanceira"
        ' The query has three layers. A is the UNION of both movement sources, B adds derived
        ' per-row columns, and the outermost SELECT sums B's columns grouped by the movement key.
        glbSQL &= " FROM (SELECT A.*, "
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlLiquidadoMenosEstorno + vlCancelamentoProcessadoMenosEstorno ELSE 0 END) vlLiquidadoMenosEstornoExercicio, "
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlEstornoLiquidado - vlEstornoCancelamentoProcessado ELSE 0 END) vlEstornoLiquidadoExercicio, "

        ' inProcessado = 0 and inProcessado <> 0 split payments into two disjoint pairs. For a
        ' reference-year row, each payment lands in exactly one of them.
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " AND inProcessado = 0  THEN vlPagoMenosEstorno ELSE 0 END) vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio,"
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " AND inProcessado = 0  THEN vlEstornoPago ELSE 0 END) vlEstornoPagoNaoProcessadoFinanceiroExercicio,"
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " AND inProcessado <> 0 THEN vlPagoMenosEstorno ELSE 0 END) vlPagoProcessadoMenosEstornoExercicio,"
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " AND inProcessado <> 0 THEN vlEstornoPago ELSE 0 END) vlEstornoPagoProcessadoExercicio,"

        ' The processed inscribed balance is liquidated minus paid. It only applies to rows with
        ' inProcessado = -1 dated before the reference year; other rows contribute 0.
        glbSQL &= "             (CASE WHEN inProcessado = - 1 AND YEAR(dtMovimento) < " & glbExercicio & " THEN vlLiquidadoMenosEstorno - vlPagoMenosEstorno ELSE 0 END) vlInscritoProcessado,"
        ' For rows before the reference year this takes vlEmpenhadoLiquido and subtracts the
        ' liquidation when inProcessado = -1, or the payment when inProcessado = 0. Example:
        ' empenhado 100, processed, liquidated 60 gives 40.
        glbSQL &= "             (CASE WHEN YEAR(dtMovimento) < " & glbExercicio & " THEN vlEmpenhadoLiquido - CASE WHEN inProcessado = - 1 THEN vlLiquidadoMenosEstorno ELSE 0 END "
        glbSQL &= "            - CASE WHEN inProcessado = 0 THEN vlPagoMenosEstorno ELSE 0 END ELSE 0 END) vlInscritoNaoProcessado, "
        glbSQL &= "             (CASE WHEN dtAnoMovimento < " & glbExercicio & " THEN vlEmpenhadoLiquido - vlPagoMenosEstorno else 0 END) vlEmpenhadoPosicaoEmpenho, "
        glbSQL &= "             (vlLiquidadoMenosEstorno - CASE WHEN dtAnoMovimento < " & glbExercicio & " THEN vlPagoMenosEstorno ELSE 0 END) vlLiquidadoPosicaoEmpenho,"
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlAnulado + vlCancelamentoRestosMenosEstorno ELSE 0 END) vlAnuladoPosicaoEmpenho,"
        glbSQL &= "             (CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlPagoMenosEstorno + vlRetencaoMenosEstorno ELSE 0 END) vlPagoPosicaoEmpenho"

        ' The first branch draws from DATAVIEW_MOVIMENTO. Its column order and count must line up
        ' one-to-one with the second branch for the UNION to be valid.
        glbSQL &= "  FROM (SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.dtAnoEmissao, DATAVIEW_MOVIMENTO.nrEmpenho, DATAVIEW_MOVIMENTO.idEmpenho, nrSequenciaSubEmpenho, YEAR(dtMovimento) dtAnoMovimento, "
        glbSQL &= "               nrSequencia, nrSequenciaSistema, dtMovimento, inMovimentoRestos, inProcessado, "
        glbSQL &= "               vlEmLiquidacaoMenosEstorno, vlEmLiquidacaoDisponivel, vlEmpenhadoLiquido, vlEstornoLiquidado, "
        glbSQL &= "               vlLiquidadoMenosEstornoSemEmLiquidacao , vlLiquidadoMenosEstornoComEmLiquidacao, "
        glbSQL &= "               vlEmpenhadoBruto, vlLiquidadoMenosEstorno, vlAnulado, vlEstornoAnulado, vlPago, vlEstornoPago, "
        glbSQL &= "               vlEmLiquidacaoMenosEstornoNaoLiquidado"
        glbSQL &= "             , vlPagoMenosEstorno"
        ' Retention amounts are taken only when cdRetencao is non-zero. They include vlBaixaRestos
        ' and its estorno; otherwise they are 0.
        glbSQL &= "             , IIF(cdRetencao <> 0, vlPago + vlBaixaRestos - (vlEstornoPago + vlEstornoBaixaRestos), 0) vlRetencaoMenosEstorno,"
        glbSQL &= "               IIF(cdRetencao <> 0, vlEstornoPago + vlEstornoBaixaRestos, 0) vlEstornoRetencao,"

        If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS", enuBancoFinanceira.BANCO_CADPRO) Then
            glbSQL &= "     inNaoProcessadoLiquidado, "
        End If

        '*** 07/08/2023 - Ajustado para trazer os dados de classificação e averbação do empenho, e não do restos a pagar ****
        glbSQL &= "   Empenho.cdFonteRecurso, Empenho.cdAplicacao, Empenho.cdFornecedor, Empenho.idNaturezaDespesaRestos idNaturezaDespesa,"
        ' The Empenho classification columns are aliased to the names used by the outer SELECT and
        ' GROUP BY, and must stay in the same position in both branches.
        glbSQL &= "   Empenho.cdOrgaoRestos cdOrgao, Empenho.cdUnidadeRestos cdUnidadeOrcamentaria, Empenho.cdDepartamentoRestos cdUnidadeExecutora,"
        glbSQL &= "   Empenho.cdProjetoAtividadeRestos cdProjetoAtividade, Empenho.cdFuncaoRestos cdFuncao, Empenho.cdSubProgramaRestos cdSubPrograma,"
        glbSQL &= "   Empenho.cdProgramaRestos cdPrograma,"

        ' One movement-type/historical pair is forced to 0. Every other row takes gross retention
        ' minus its estorno.
        glbSQL &= "   CASE WHEN cdtipomovimento = 472 AND cdhistoricosistema = 455 THEN 0 ELSE (vlRetencao - vlEstornoRetencao) END  AS vlRetencaoMenosEstorno2,"
        '****************************************************************************************************************************************

        glbSQL &= "         CASE WHEN cdtipomovimento = 453 AND cdhistoricosistema IN (536,543) AND cdhistoricopadrao in (536,543,576) THEN vlmovimento * -1"
        ' For the listed code combinations the movement value is negated for type 453 and kept
        ' positive for type 454. Any other row gives 0.
        glbSQL &= "    ELSE CASE WHEN cdtipomovimento = 454 AND cdhistoricosistema IN (537,544) AND cdhistoricopadrao in (537,544,577) THEN vlMovimento ELSE 0 END END vlapagarrestos, "
        glbSQL &= "    vlCancelamentoRestos, vlEstornoCancelamentoRestos, vlCancelamentoRestos - vlEstornoCancelamentoRestos vlCancelamentoRestosMenosEstorno, "
        ' The reserved portion counts as the processed cancellation. It is positive for the
        ' 453/433 cases and negative for the 454/434 cases, so a cancellation and its estorno net
        ' to zero in the sums.
        glbSQL &= "         CASE WHEN (cdTipoMovimento = 453 AND cdHistoricoSistema = 536 AND cdHistoricoPadrao in (576)) OR cdTipoMovimento = 433 THEN vlReservado"
        glbSQL &= "    ELSE CASE WHEN (cdTipoMovimento = 454 AND cdHistoricoSistema = 537 AND cdHistoricoPadrao in (577,583)) OR cdTipoMovimento = 434 THEN -vlReservado"
        glbSQL &= "    ELSE 0 END END vlCancelamentoProcessadoMenosEstorno,"
        glbSQL &= "         CASE WHEN (cdTipoMovimento = 454 AND cdHistoricoSistema = 537 AND cdHistoricoPadrao in (577,583)) OR cdTipoMovimento = 434 THEN vlReservado"
        glbSQL &= "    ELSE 0 END     vlEstornoCancelamentoProcessado,"
        ' The non-processed cancellation is the movement value minus its reserved part, with the
        ' same sign convention as the processed column.
        glbSQL &= "         CASE WHEN (cdTipoMovimento = 453 AND cdHistoricoSistema = 536 AND cdHistoricoPadrao in (576,582)) OR cdTipoMovimento = 433 THEN vlMovimento - vlReservado"
        glbSQL &= "    ELSE CASE WHEN (cdTipoMovimento = 454 AND cdHistoricoSistema = 537 AND cdHistoricoPadrao in (577,583)) OR cdTipoMovimento = 434 THEN -(vlMovimento - vlReservado)"
        glbSQL &= "    ELSE 0 END END vlCancelamentoNaoProcessadoMenosEstorno, vlDevolucaoMenosEstorno"
        glbSQL &= "	   ,idPrecatorio ,idDispFinanceira"
        glbSQL &= "          From DATAVIEW_MOVIMENTO"
        glbSQL &= "          INNER JOIN Empenho ON (Empenho.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora AND Empenho.dtAnoEmissao = DATAVIEW_MOVIMENTO.dtAnoEmissao AND Empenho.nrEmpenho = DATAVIEW_MOVIMENTO.nrEmpenho)"
        ' Only empenhos emitted before the reference year are taken. Rows whose type is 464 or
        ' 465, empenho number '000000', or idEmpenho other than 1 are excluded.
        glbSQL &= "         Where DATAVIEW_MOVIMENTO.dtAnoEmissao < " & glbExercicio
        glbSQL &= "           AND DATAVIEW_MOVIMENTO.cdTipoMovimento NOT IN (464,465)"
        glbSQL &= "           AND DATAVIEW_MOVIMENTO.nrEmpenho <> '000000'"
        glbSQL &= "           AND DATAVIEW_MOVIMENTO.idEmpenho = 1"

        ' UNION, not UNION ALL, collapses rows that are identical in every selected column. Two
        ' identical movements would therefore be counted once.
        glbSQL &= "  UNION"

        ' The second branch forces inMovimentoRestos to -1 and renames its payment and
        ' liquidation-estorno columns. This makes its rows line up with the first branch's
        ' columns.
        glbSQL &= "        SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao, DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, DATAVIEW_MOVIMENTO_RESTOS.idEmpenho, nrSequenciaSubEmpenho, YEAR(dtMovimento) dtAnoMovimento, "
        glbSQL &= "               nrSequencia, nrSequenciaSistema, dtMovimento, -1 inMovimentoRestos, inProcessado, "
        glbSQL &= "               vlEmLiquidacaoMenosEstorno, vlEmLiquidacaoDisponivel, vlEmpenhadoLiquido, vlEstornoLiquidacaoRestos vlEstornoLiquidado, "
        glbSQL &= "               vlLiquidadoMenosEstornoSemEmLiquidacao , vlLiquidadoMenosEstornoComEmLiquidacao,"
        glbSQL &= "               vlEmpenhadoBruto, vlLiquidadoMenosEstorno, vlAnulado, vlEstornoAnulado, vlPagoRestos vlPago, vlEstornoPagoRestos vlEstornoPago, "
        glbSQL &= "               vlEmLiquidacaoMenosEstornoNaoLiquidado "
        glbSQL &= "             , vlPagoMenosEstorno"
        ' COALESCE turns a null retention result into 0, so the outer SUMs are not affected by
        ' nulls from this branch.
        glbSQL &= "             , COALESCE(IIF(cdRetencao <> 0, vlPagoRestos - vlEstornoPagoRestos),0) vlRetencaoMenosEstorno,"
        glbSQL &= "               COALESCE(IIF(cdRetencao <> 0, vlEstornoPagoRestos),0) vlEstornoRetencao,"

        If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS", enuBancoFinanceira.BANCO_CADPRO) Then
            glbSQL &= "     inNaoProcessadoLiquidado, "
        End If

        '*** 07/08/2023 - Ajustado para trazer os dados de classificação e averbação do empenho, e não do restos a pagar ****
        glbSQL &= "   Empenho.cdFonteRecurso, Empenho.cdAplicacao, Empenho.cdFornecedor, Empenho.idNaturezaDespesaRestos idNaturezaDespesa,"
        glbSQL &= "   Empenho.cdOrgaoRestos cdOrgao, Empenho.cdUnidadeRestos cdUnidadeOrcamentaria, Empenho.cdDepartamentoRestos cdUnidadeExecutora,"
        glbSQL &= "   Empenho.cdProjetoAtividadeRestos cdProjetoAtividade, Empenho.cdFuncaoRestos cdFuncao, Empenho.cdSubProgramaRestos cdSubPrograma,"
        glbSQL &= "   Empenho.cdProgramaRestos cdPrograma,"

        glbSQL &= "   CASE WHEN cdtipomovimento = 472 AND cdhistoricosistema = 455 THEN 0 ELSE (vlRetencaoRestos - vlEstornoRetencaoRestos) END  AS vlRetencaoMenosEstorno2,"
        '**************************************************************************************************************************************

        glbSQL &= "               vlAPagarRestos,"
        glbSQL &= "    vlCancelamentoRestos, vlEstornoCancelamentoRestos, vlCancelamentoRestos - vlEstornoCancelamentoRestos vlCancelamentoRestosMenosEstorno, "
        glbSQL &= "    vlCancelamentoProcessadoMenosEstorno, "
        glbSQL &= "    0 vlEstornoCancelamentoProcessado,"
        glbSQL &= "    vlCancelamentoNaoProcessadoMenosEstorno, vlDevolucaoMenosEstorno"

        glbSQL &= "    ,idPrecatorio ,idDispFinanceira"

        glbSQL &= "          From DATAVIEW_MOVIMENTO_RESTOS"
        glbSQL &= "          INNER JOIN Empenho ON (Empenho.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora AND Empenho.dtAnoEmissao = DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao AND Empenho.nrEmpenho = DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho)"
        glbSQL &= "         Where DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao < " & glbExercicio
        glbSQL &= "           AND DATAVIEW_MOVIMENTO_RESTOS.idEmpenho = 1"
        ' Here the 464/465 exclusion tests cdHistoricoSistema, while the first branch tests
        ' cdTipoMovimento.
        glbSQL &= "           AND DATAVIEW_MOVIMENTO_RESTOS.cdHistoricoSistema NOT IN (464,465)"
        ' Closes derived table A and then the middle layer B.
        glbSQL &= "           AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho <> '000000') A ) B"

        ' The grouping includes the sequence numbers and dtMovimento, so sums only merge rows that
        ' share the full movement key and classification.
        glbSQL &= "  GROUP BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubEmpenho, "
        glbSQL &= "           nrSequencia, nrSequenciaSistema, dtMovimento, dtAnoMovimento, inMovimentoRestos, inProcessado, "

        If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS", enuBancoFinanceira.BANCO_CADPRO) Then
            glbSQL &= "       inNaoProcessadoLiquidado, "
        End If

        glbSQL &= "   cdFonteRecurso, cdAplicacao, cdFornecedor,"
        glbSQL &= "   idNaturezaDespesa, cdOrgao, cdUnidadeOrcamentaria, cdUnidadeExecutora, cdProjetoAtividade, cdFuncao, cdSubPrograma, cdPrograma"
        glbSQL &= "	,idPrecatorio ,idDispFinanceira"

        ' Failure of the CREATE is the only path that returns False. The view has already been
        ' dropped at that point.
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Checks whether a TipoAtualizacao row with the given code exists. The result starts as True,
    ''' so it is False only when the query opens and returns no row.
    ''' </summary>
    Public Function funLocalizaAtualizacao(parcdAtualizacao As Integer) As Boolean

        funLocalizaAtualizacao = True

        If supCreateRecordset("SELECT TOP 1 cdTipoAtualizacao " &
                              "FROM TipoAtualizacao" &
                              " WHERE cdTipoAtualizacao = " & parcdAtualizacao,
                              0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Padrao, glbPlataforma) Then


            ' glbSnapShot is the shared recordset that supCreateRecordset fills. It is at EOF
            ' exactly when no matching row came back.
            funLocalizaAtualizacao = Not glbSnapShot.EOF

            ' The shared snapshot is closed here so later queries can reuse it.
            glbSnapShot.Close()

        End If

    End Function


End Module
