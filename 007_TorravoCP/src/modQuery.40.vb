' Rebuilds two objects in the movement database: the DATAVIEW_MOVIMENTO_RESTOS view over
' MovimentoRestos and the scalar function dbo.FC_ConcatenaItemEmpenho over ItensEmpenho. Both
' functions follow the same sequence. Each drops the object, ignores the outcome, assembles the
' CREATE statement in the shared global glbSQL and runs it through supCreateRecordset against
' glbDatabaseMvto and glbDatabaseMvtoODBC. Every step overwrites glbSQL before the call that runs
' it, so the DROP must finish before the CREATE text is built. Each function returns True when its
' CREATE call reports success.
Imports SULibrary

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Dominio

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.RF.Dominio


Partial Public Module modQuery
    ''' <summary>
    ''' Recreates a per-row view of MovimentoRestos with no GROUP BY, so the view has one output row
    ''' per movement row. The view turns each row's vlMovimento into named amount columns
    ''' (committed, cancelled, liquidated, paid, retained, reversed) and derives net balances from
    ''' them.
    ''' </summary>
    Private Function fun_DATAVIEW_Movimento_Restos() As Boolean
        ' Stays False unless the column probe fails or the CREATE VIEW call succeeds.
        Dim bRetorno As Boolean = False

        ' The DROP runs first and its result is ignored. On a database where the view does not
        ' exist yet, a failed drop does not stop the rebuild.
        glbSQL = "DROP VIEW DATAVIEW_MOVIMENTO_RESTOS"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

        ' WHERE 1 = 2 returns no rows, so this query can only fail when the table or the
        ' idStatusLiquidacao column is absent. The view reads that column, so it cannot be built
        ' without it.
        glbSQL = "SELECT TOP 1 idStatusLiquidacao FROM MovimentoRestos WHERE 1 = 2"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
            ' When the column is missing, the function returns True without creating the view.
            bRetorno = True
        Else
            ' The statement nests four levels. Level a adds one pivot column per movement type to
            ' every MovimentoRestos row. The next level sums those into named categories. Level C
            ' derives net balances from the categories. The outermost SELECT adds two differences
            ' computed from C's columns.
            glbSQL = "CREATE VIEW DATAVIEW_MOVIMENTO_RESTOS AS"
            glbSQL = glbSQL & " SELECT "
            glbSQL = glbSQL & " C.*"
            ' This column is the net "em liquidação" amount minus the liquidated amount recorded
            ' under status 1. For a row where idStatusLiquidacao is not 1, it equals
            ' vlEmLiquidacaoMenosEstorno.
            glbSQL = glbSQL & ", (vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) vlEmLiquidacaoMenosEstornoNaoLiquidado"
            glbSQL = glbSQL & ", (vlPagoRestos - vlEstornoPagoRestos) vlPagoMenosEstorno"
            glbSQL = glbSQL & " FROM ("
            glbSQL = glbSQL & " SELECT  cdHistoricoSistema, nrSequenciaSistema, dtMovimento, nrSequencia, cdUnidadeGestora, cdContaContabil, cdDespesa, cdReceita"
            glbSQL = glbSQL & "       , cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdFornecedor, cdContrapartida"
            glbSQL = glbSQL & "       , cdTipoMovimento, vlMovimento, cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
            glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal, cdEmenta, inCorrecao, cdBanco"
            glbSQL = glbSQL & "       , cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento, dtDocumentoPagto, cdUsuario"
            glbSQL = glbSQL & "       , vlEmpenhadoBruto"
            glbSQL = glbSQL & "       , vlAnulado"
            glbSQL = glbSQL & "       , vlEstornoAnulado"
            glbSQL = glbSQL & "       , vlLiquidacaoRestos"
            glbSQL = glbSQL & "       , vlEstornoLiquidacaoRestos"
            glbSQL = glbSQL & "       , vlPagoRestos"
            glbSQL = glbSQL & "       , vlEstornoPagoRestos"
            glbSQL = glbSQL & "       , vlCancelamentoRestos"
            glbSQL = glbSQL & "       , vlEstornoCancelamentoRestos"
            glbSQL = glbSQL & "       , vlCancelamentoProcessadoMenosEstorno "
            glbSQL = glbSQL & "       , vlCancelamentoNaoProcessadoMenosEstorno "
            glbSQL = glbSQL & "       , vlBaixaRestos"
            glbSQL = glbSQL & "       , vlEstornoBaixaRestos"
            glbSQL = glbSQL & "       , vlRetencaoRestos"
            glbSQL = glbSQL & "       , vlEstornoRetencaoRestos"
            ' Gross commitment minus annulments and restos cancellations, with their reversals
            ' added back. For example, a row of type 430 with 200 gives 200, and a row of type 433
            ' (history other than 576) with 50 gives -50.
            glbSQL = glbSQL & "       , (vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlCancelamentoRestos + vlEstornoCancelamentoRestos) vlEmpenhadoLiquido"
            glbSQL = glbSQL & "       , (vlEmLiquidacao - vlEstornoEmLiquidacao - vlCanceladoEmLiquidacao + vlEstornoCanceladoEmLiquidacao) vlEmLiquidacaoMenosEstorno"
            ' Both branches subtract the net "em liquidação" amount and the non-processed
            ' cancellations from the net commitment. Only status 0 also subtracts the net
            ' liquidation, so for status 1 liquidation is treated as already covered by the "em
            ' liquidação" figures.
            glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 0, vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlCancelamentoNaoProcessadoMenosEstorno - vlEmLiquidacao + vlEstornoEmLiquidacao - vlLiquidacaoRestos + vlEstornoLiquidacaoRestos + vlCanceladoEmLiquidacao - vlEstornoCanceladoEmLiquidacao, "
            glbSQL = glbSQL & "             vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlCancelamentoNaoProcessadoMenosEstorno - vlEmLiquidacao + vlEstornoEmLiquidacao + vlCanceladoEmLiquidacao - vlEstornoCanceladoEmLiquidacao ) vlEmLiquidacaoDisponivel"
            ' Net liquidation goes into exactly one of these two columns, depending on whether
            ' idStatusLiquidacao is 0 or 1. Any other status leaves both at 0, while
            ' vlLiquidadoMenosEstorno below always holds the full amount.
            glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 0, vlLiquidacaoRestos - vlEstornoLiquidacaoRestos - vlCancelamentoRestosProcessados + vlEstornoCancelamentoRestosProcessados, 0) vlLiquidadoMenosEstornoSemEmLiquidacao "
            glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 1, vlLiquidacaoRestos - vlEstornoLiquidacaoRestos - vlCancelamentoRestosProcessados + vlEstornoCancelamentoRestosProcessados, 0) vlLiquidadoMenosEstornoComEmLiquidacao "
            glbSQL = glbSQL & "       , (vlLiquidacaoRestos - vlEstornoLiquidacaoRestos - vlCancelamentoRestosProcessados + vlEstornoCancelamentoRestosProcessados) vlLiquidadoMenosEstorno "
            ' The optional columns are checked against the live table. They must be added here and
            ' at the inner level under the same condition, because this level selects them from
            ' the inner result.
            If fugExisteCampoTabela("inProcessado", "MOVIMENTORESTOS") Then glbSQL = glbSQL & "    , inProcessado "
            If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS") Then glbSQL = glbSQL & "    , inNaoProcessadoLiquidado "
            glbSQL = glbSQL & "    , cdRetencao"
            ' The trailing comma on idSistema is what separates it from the vlapagarrestos
            ' expression on the next line.
            glbSQL = glbSQL & "    , idSistema,"
            ' Amount still payable is net liquidation minus net payment minus net cancellation. A
            ' type 433 row ignores its own cancellation and a type 434 row ignores its own
            ' reversal. For example, a 433 row with history 576 and 50 has vlCancelamentoRestos 50
            ' but vlapagarrestos 0, while a 440 row with 100 gives 100.
            glbSQL = glbSQL & "( vlliquidacaorestos - vlestornoliquidacaorestos ) - ( vlpagorestos - vlestornopagorestos ) "
            glbSQL = glbSQL & " - ( CASE WHEN cdTipoMovimento = 433 THEN 0 ELSE vlcancelamentorestos END "
            glbSQL = glbSQL & "   - CASE WHEN cdTipoMovimento = 434 THEN 0 ELSE vlestornocancelamentorestos END ) AS vlapagarrestos "
            glbSQL = glbSQL & " , vlDevolucaoMenosEstorno"
            glbSQL = glbSQL & " FROM ("
            glbSQL = glbSQL & " SELECT cdHistoricoSistema, nrSequenciaSistema, dtMovimento, nrSequencia, cdUnidadeGestora, cdContaContabil, cdDespesa, cdReceita"
            ' For movement types 411 and 412, cdDespesaSecundaria is reported as 0.
            glbSQL = glbSQL & "    , cdUnidadeFinanceira, case when cdTipoMovimento in (411, 412) then 0 else cdDespesaSecundaria end as cdDespesaSecundaria, cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdFornecedor, cdContrapartida"
            glbSQL = glbSQL & "       , cdTipoMovimento, vlMovimento, cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
            glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal, cdEmenta, inCorrecao, cdBanco"
            ' The view exposes the table's dtDocumento under the name dtDocumentoPagto.
            glbSQL = glbSQL & "       , cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento, dtDocumento as dtDocumentoPagto, cdUsuario"
            ' A row has one cdTipoMovimento, so at most the pivot columns of that type are
            ' non-zero. Each sum therefore carries that single row's amount or 0.
            glbSQL = glbSQL & "       , vl430 + vl431 + vl432 + vl830 + vl831 + vl832 AS vlEmpenhadoBruto"
            glbSQL = glbSQL & "    , vl433 + vl833 + vl826 AS vlAnulado"
            glbSQL = glbSQL & "    , vl434 + vl829 + vl862 AS vlEstornoAnulado"
            glbSQL = glbSQL & "    , vl440 + vl443 + vl464hs534 + vl828 AS vlLiquidacaoRestos"
            glbSQL = glbSQL & "    , vl441 + vl444 + vl465hs535 + vl825 AS vlEstornoLiquidacaoRestos"
            glbSQL = glbSQL & "       , vl445 + vl453 + vl845 + vl472hs455 + vl453hs455 + vl827 + vl445hs455 AS vlPagoRestos"
            ' For movements dated before 2013, the payment reversal also includes type 446 history
            ' 512 minus type 445 history 513.
            glbSQL = glbSQL & "       , vl446 + vl454 + vl473hs456 + vl454hs456 + vl824 + vl446hs456 + CASE WHEN YEAR(dtMovimento)<2013 then vl446hs512-vl445hs513 else 0 end AS vlEstornoPagoRestos"
            ' Cancellation combines type 433 with history 576 and the processed cancellations
            ' (453/536 with standard history 576). The two lines after it keep the processed part
            ' separately.
            glbSQL = glbSQL & "       , vl433hs576 + vl453hs536hp576 AS vlCancelamentoRestos"
            glbSQL = glbSQL & "       , vl434hs577 + vl454hs537hp577 AS vlEstornoCancelamentoRestos"
            glbSQL = glbSQL & "       , vl453hs536hp576                         AS vlCancelamentoRestosProcessados"
            glbSQL = glbSQL & "       , vl454hs537hp577                         AS vlEstornoCancelamentoRestosProcessados"
            glbSQL = glbSQL & "       , vl453hs536hp576 - vl454hs537hp577       AS vlCancelamentoProcessadoMenosEstorno"
            glbSQL = glbSQL & "       , vl433hs576 - vl434hs577                 AS vlCancelamentoNaoProcessadoMenosEstorno"
            glbSQL = glbSQL & "       , vl433 + vl833 + vl445 + vl453 + vl472hs455 AS vlBaixaRestos"
            glbSQL = glbSQL & "       , vl434 + vl446 + vl454 + vl454hs456 + vl473hs456 AS vlEstornoBaixaRestos"
            glbSQL = glbSQL & "       , vl445hs455 + vl453hs455 + vl472hs455 AS vlRetencaoRestos"
            glbSQL = glbSQL & "       , vl446hs456 + vl454hs456 + vl473hs456 AS vlEstornoRetencaoRestos"
            glbSQL = glbSQL & "       , idStatusLiquidacao"
            glbSQL = glbSQL & "       , vl814 vlEmLiquidacao"
            glbSQL = glbSQL & "       , vl815 vlEstornoEmLiquidacao"
            ' A 433/576 cancellation counts as "cancelled em liquidação" only when its
            ' nrSequenciaSistema points to a type 814 row of the same unit, issue year and
            ' commitment. COALESCE turns "no such row" into 0, so the column becomes 0 too.
            glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 576 AND "
            glbSQL = glbSQL & "                   COALESCE((SELECT DISTINCT 1 FROM MovimentoRestos MR"
            glbSQL = glbSQL & "                              WHERE MR.cdUnidadeGestora = a.cdUnidadeGestora"
            glbSQL = glbSQL & "                                AND MR.nrSequencia = a.nrSequenciaSistema"
            glbSQL = glbSQL & "                                AND MR.dtAnoEmissao = a.dtAnoEmissao"
            glbSQL = glbSQL & "                                AND MR.nrEmpenho = a.nrEmpenho"
            glbSQL = glbSQL & "                                AND MR.cdTipoMovimento = 814), 0) = 1 THEN vl433hs576 ELSE 0 END vlCanceladoEmLiquidacao"
            ' The reversal check takes two hops. M is the row this 434/577 row points to through
            ' nrSequenciaSistema, and MR is the row M points to, which must be a type 814 on the
            ' same commitment.
            glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema = 577 AND "
            glbSQL = glbSQL & "                   COALESCE((SELECT DISTINCT 1 FROM MovimentoRestos M, MovimentoRestos MR"
            glbSQL = glbSQL & "                              WHERE M.cdUnidadeGestora = a.cdUnidadeGestora"
            glbSQL = glbSQL & "                                AND M.nrSequencia = a.nrSequenciaSistema"
            glbSQL = glbSQL & "                                AND MR.cdUnidadeGestora = M.cdUnidadeGestora"
            glbSQL = glbSQL & "                                AND MR.nrSequencia = M.nrSequenciaSistema"
            glbSQL = glbSQL & "                                AND MR.dtAnoEmissao = M.dtAnoEmissao"
            glbSQL = glbSQL & "                                AND MR.nrEmpenho = M.nrEmpenho"
            glbSQL = glbSQL & "                                AND MR.cdTipoMovimento = 814), 0) = 1 THEN vl434hs577 ELSE 0 END vlEstornoCanceladoEmLiquidacao"
            ' Same existence checks as the outer level, so both levels carry exactly the same
            ' optional columns.
            If fugExisteCampoTabela("inProcessado", "MOVIMENTORESTOS") Then glbSQL = glbSQL & "    , inProcessado "
            If fugExisteCampoTabela("inNaoProcessadoLiquidado", "MOVIMENTORESTOS") Then glbSQL = glbSQL & "    , inNaoProcessadoLiquidado "
            glbSQL = glbSQL & "    , cdRetencao"
            glbSQL = glbSQL & "    , idSistema"
            ' The two source columns below take vlMovimento without COALESCE. A NULL amount on
            ' such a row therefore makes this difference NULL instead of 0.
            glbSQL = glbSQL & "    , vl454hs512 - vl453hs513 vlDevolucaoMenosEstorno"
            ' Pivot level: each CASE copies vlMovimento into the column for the matching type (and
            ' history codes) and puts 0 elsewhere. COALESCE makes a NULL amount count as 0, so the
            ' later sums do not turn NULL.
            glbSQL = glbSQL & "    FROM (SELECT MOVIMENTORESTOS.*"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 430 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl430"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 431 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl431"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 432 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl432"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema <> 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433hs576"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433hs455"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema <> 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl434"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema = 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl434hs577"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 440 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl440"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 441 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl441"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 443 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl443"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 444 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl444"
            ' Type 445 rows split by history into three columns: other history, 455 and 513. A row
            ' with one of these histories lands in only one of them.
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema NOT IN (513, 455) THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445hs455"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema = 513 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445hs513"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema NOT IN (512, 456) THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446hs456"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema = 512 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446hs512"
            ' Plain 453 covers histories 536 and 543 unless the standard history is 576. That case
            ' goes to vl453hs536hp576 instead.
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdhistoricosistema in (536,543) AND cdhistoricopadrao <> 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdhistoricosistema = 536 AND cdhistoricopadrao = 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453hs536hp576"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 537 and cdHistoricoPadrao = 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs537hp577"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdhistoricosistema = 537 AND cdhistoricopadrao = 537 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs537hp5372012"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453hs455"
            ' Type 454 rows with history 456 or standard history 577 are left out of plain vl454.
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema <> 456 AND cdHistoricoPadrao <> 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs456"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 464 AND cdHistoricoSistema = 534 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl464hs534"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 465 AND cdHistoricoSistema = 535 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl465hs535"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 472 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472"
            ' Types 472 and 473 with retention histories 455/456 count only for movements up to
            ' 2012. Later years contribute 0 to the payment and retention sums.
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 472 AND cdHistoricoSistema = 455 AND year(dtMovimento) <= 2012 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472hs455"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 473 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 473 AND cdHistoricoSistema = 456 AND year(dtMovimento) <= 2012 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473hs456"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 824 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl824"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 825 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl825"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 826 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl826"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 827 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl827"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 828 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl828"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 829 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl829"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 830 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl830"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 831 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl831"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 832 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl832"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 833 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl833"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 845 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl845"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 814 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl814"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 815 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl815"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 512 THEN vlMovimento ELSE 0 END vl454hs512"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 513 THEN vlMovimento ELSE 0 END vl453hs513"
            glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 862 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl862"
            glbSQL = glbSQL & "            FROM  MOVIMENTORESTOS) a ) b) C"

            ' With a Boolean result, Not True compares equal to 0, so bRetorno becomes True only
            ' when the CREATE VIEW call succeeds.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC)) = 0 Then
                bRetorno = True
            End If
        End If

        Return bRetorno
    End Function

    ''' <summary>
    ''' Recreates a T-SQL scalar function that joins the descriptions of one sub-commitment's items
    ''' into a single delimited string of up to 8000 characters.
    ''' </summary>
    Private Function fun_FC_Concatena_Itens() As Boolean

        Dim bRetorno As Boolean = False

        ' The function is dropped first and the result is ignored, so a first run with no existing
        ' function still reaches the CREATE.
        glbSQL = "DROP FUNCTION dbo.FC_ConcatenaItemEmpenho"
        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

        glbSQL = "CREATE FUNCTION dbo.FC_ConcatenaItemEmpenho (@icdUnidadeGestora SMALLINT, @idtAnoEmissao SMALLINT, @snrEmpenho VARCHAR(6), @inrSequenciaSubempenho INTEGER, @scdDelimitador VARCHAR(10))"
        glbSQL = glbSQL & " RETURNS VarChar(8000)"
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & " BEGIN"
        glbSQL = glbSQL & "  DECLARE @sdsConcatenar  VARCHAR(8000)"
        ' On the first matching row @sdsConcatenar is NULL, so NULL plus the delimiter stays NULL
        ' and COALESCE yields an empty string. This keeps a delimiter off the front of the result.
        ' For example, items "Papel " and "Caneta" with ", " give "Papel, Caneta". There is no
        ' ORDER BY, so the query does not fix item order.
        glbSQL = glbSQL & "  SELECT @sdsConcatenar = COALESCE(@sdsConcatenar + @scdDelimitador, '') + RTRIM(CONVERT(VARCHAR(1000), ItensEmpenho.dsItem))"
        glbSQL = glbSQL & "      FROM ItensEmpenho"
        glbSQL = glbSQL & "   WHERE ItensEmpenho.cdUnidadeGestora=@icdUnidadeGestora"
        glbSQL = glbSQL & "    AND ItensEmpenho.dtAnoEmissao=@idtAnoEmissao"
        glbSQL = glbSQL & "    AND ItensEmpenho.nrEmpenho=@snrEmpenho"
        glbSQL = glbSQL & "    AND ItensEmpenho.nrSequenciaSubempenho=@inrSequenciaSubempenho"
        glbSQL = glbSQL & "    AND ItensEmpenho.idEmpenho = 1"
        glbSQL = glbSQL & "    AND ItensEmpenho.idItem = 1"
        ' The number is appended as a literal into the function body, so items numbered 100000 are
        ' excluded from every call.
        glbSQL = glbSQL & "    AND ItensEmpenho.nrItem <> " & 100000
        glbSQL = glbSQL & "    AND ItensEmpenho.nrSequenciaItens > 0"
        ' When no item matches, the variable is never assigned and the function returns NULL.
        glbSQL = glbSQL & "  RETURN (@sdsConcatenar)"
        glbSQL = glbSQL & " END"

        ' Same success test as the view: bRetorno becomes True only when the CREATE FUNCTION call
        ' reports success.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC)) = 0 Then
            bRetorno = True
        End If

        Return bRetorno

    End Function

End Module
