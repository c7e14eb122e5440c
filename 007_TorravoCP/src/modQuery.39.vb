' Rebuilds a database view over the Movimento table that turns each row's single vlMovimento into
' many named value columns, chosen by movement type and history code. The function probes the
' table, drops the old view while ignoring any error, builds a four-level nested SELECT in the
' shared glbSQL string, and runs it through supExecutaSQL. The innermost level splits vlMovimento
' into vlNNN columns, the next adds them into named totals, and the two outer levels compute net
' differences from those totals. Optional columns are added only when fugExisteCampoTabela finds
' them, so the view follows the schema of the connected database.
Imports Microsoft.Office.Interop.Excel
Imports CP.Extensions
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports CP.Report
Imports GARMETIX.Financeira.Dominio.EnumsGerais
Imports CP.Layout

Partial Public Module modQuery

   ''' <summary>
   ''' Returns True when the probe fails and nothing is rebuilt; otherwise it returns whatever
   ''' supExecutaSQL reports for the CREATE VIEW. glbSQL is overwritten, and afterwards it holds the
   ''' CREATE VIEW text.
   ''' </summary>
   Private Function fun_DATAVIEW_Movimento(parMovimentoSemContabil As Boolean) As Boolean

      ' The flag picks one of two view names, so both views can coexist. The same flag later
      ' decides whether movement types 460 to 465 are filtered out.
      Dim VIEW_NAME As String
      If parMovimentoSemContabil Then
         VIEW_NAME = "DATAVIEW_MOVIMENTO_SEM_CONTABILIZACAO"
      Else
         VIEW_NAME = "DATAVIEW_MOVIMENTO"
      End If

      ' WHERE 1 = 2 is never true, so the probe returns no rows. Only whether the statement itself
      ' runs against Movimento matters here.
      glbSQL = "SELECT TOP 1 idStatusLiquidacao FROM Movimento WHERE 1 = 2"
      ' If the probe reports failure, the function returns True without dropping or creating
      ' anything, and any existing view is left as it was.
      If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, modSUSQL.glbPlataforma) Then
         Return True
      End If

      '-- Remove o objeto
      glbSQL = "DROP VIEW " & VIEW_NAME
      ' The result is ignored, so a failed DROP, for example on the first run when the view does
      ' not exist yet, does not stop the CREATE that follows.
      Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, modSUSQL.glbPlataforma)

      '-- Cria o objeto
      glbSQL = "CREATE VIEW " & VIEW_NAME & " AS"
      ' The outermost SELECT exists only to compute differences between columns that the next
      ' level defines as aliases. A SELECT list cannot refer to an alias defined in the same list.
      glbSQL = glbSQL & " SELECT C.* "
      glbSQL = glbSQL & ", (vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) vlEmLiquidacaoMenosEstornoNaoLiquidado"
      glbSQL = glbSQL & ", (vlPago - vlEstornoPago) vlPagoMenosEstorno"
      ' Level C: it repeats the identifying columns from level b and derives the net values from
      ' the totals that b produces.
      glbSQL = glbSQL & "  FROM ("
      ' Every column listed here must also be produced by the inner level b. Adding or removing a
      ' column requires changing both lists.
      glbSQL = glbSQL & " SELECT cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento, nrSequencia, cdUnidadeGestora, cdContaContabil, cdDespesa, cdReceita"

      ' This column is included at this level only under the same check as the matching block in
      ' level b. The two checks must stay paired, or this level would reference a column that
      ' level b never produced.
      If fugExisteCampoTabela("CD_UNIDADE_GESTORA_ORIGINAL", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , CD_UNIDADE_GESTORA_ORIGINAL"
      End If

      glbSQL = glbSQL & "       , cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdFornecedor, cdContrapartida"
      glbSQL = glbSQL & "       , cdTipoMovimento, vlMovimento, cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
      glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal, cdEmenta, inCorrecao, cdBanco"
      glbSQL = glbSQL & "       , cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento, dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
      glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao, idStatusLiquidacao "
      ' idEstorno, inProcessado and inNaoProcessadoLiquidado are optional in the same way. Each is
      ' added here only when level b adds it under an identical check.
      If fugExisteCampoTabela("idEstorno", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , idEstorno"
      End If
      glbSQL = glbSQL & "       , idFatoContabil, nrControleFatoContabil, idConjuntoLancamento "
      glbSQL = glbSQL & "       , dtVigenciaConjunto, dtVigenciaLancamento, idLancamento, idSuperavitFinanceiro, idSistema, cdRetencao "
      ' Unlike the optional columns above, these six columns are always listed here. Level b
      ' supplies defaults for them when the table lacks them.
      glbSQL = glbSQL & "       , COALESCE(ID_FUNDAMENTO_LEGAL, 0) ID_FUNDAMENTO_LEGAL"
      glbSQL = glbSQL & "       , COALESCE(ID_COMPLEMENTO_FONTE, 0) ID_COMPLEMENTO_FONTE"
      glbSQL = glbSQL & "       , COVID19"
      glbSQL = glbSQL & "       , REGULARIZACAO_REPASSE"
      glbSQL = glbSQL & "       , EXERCICIO_REGULARIZACAO"
      glbSQL = glbSQL & "       , vlOrcado"
      glbSQL = glbSQL & "       , vlCreditoSuplementar"
      glbSQL = glbSQL & "       , vlCreditoEspecial"
      glbSQL = glbSQL & "       , vlCreditoExtraordinario"
      glbSQL = glbSQL & "       , vlReducaoOrcamentaria"
      glbSQL = glbSQL & "       , vlFixacaoDoCronograma"
      glbSQL = glbSQL & "       , vlBloqueado"
      glbSQL = glbSQL & "       , vlLimitado"
      glbSQL = glbSQL & "       , vlRecomposto"
      glbSQL = glbSQL & "       , vlEmpenhadoBruto"
      glbSQL = glbSQL & "       , vlAnulado"
      glbSQL = glbSQL & "       , vlLiquidado"
      glbSQL = glbSQL & "       , vlEstornoAnulado"
      glbSQL = glbSQL & "       , vlEstornoLiquidado"
      glbSQL = glbSQL & "       , vlLiquidacaoRestos"
      glbSQL = glbSQL & "       , vlEstornoLiquidacaoRestos"
      glbSQL = glbSQL & "       , vlReservaDeDotacao"
      glbSQL = glbSQL & "       , vlPago"
      glbSQL = glbSQL & "       , vlRetencao"
      glbSQL = glbSQL & "       , vlEstornoRetencao"
      glbSQL = glbSQL & "       , vlBaixaRestos"
      glbSQL = glbSQL & "       , vlRetencaoRestos"
      glbSQL = glbSQL & "       , vlEstornoBaixaRestos"
      glbSQL = glbSQL & "       , vlEstornoRetencaoRestos"
      glbSQL = glbSQL & "       , vlEstornoOrcado"
      glbSQL = glbSQL & "       , vlEstornoCreditoSuplementar"
      glbSQL = glbSQL & "       , vlEstornoCreditoEspecial"
      glbSQL = glbSQL & "       , vlEstornoCreditoExtraordinario"
      glbSQL = glbSQL & "       , vlEstornoReducaoOrcamentaria"
      glbSQL = glbSQL & "       , vlEstornoFixacaoDoCronograma"
      glbSQL = glbSQL & "       , vlEstornoBloqueado"
      glbSQL = glbSQL & "       , vlEstornoLimitado"
      glbSQL = glbSQL & "       , vlEstornoRecomposto"
      glbSQL = glbSQL & "       , vlEstornoSaldoDoCronograma"
      glbSQL = glbSQL & "       , vlEstornoEmpenhadoBruto"
      glbSQL = glbSQL & "       , vlEstornoEmpenhadoLiquido"
      glbSQL = glbSQL & "       , vlEstornoReservaDeDotacao"
      glbSQL = glbSQL & "       , vlEstornoPago"
      glbSQL = glbSQL & "       , vlEstornoAPagarProcessado"
      glbSQL = glbSQL & "       , vlEstornoAPagarNaoProcessado"
      glbSQL = glbSQL & "       , vlEstornoTotalAPagar"
      ' These columns have no default in level b, so they simply disappear from the view when the
      ' table lacks them.
      If fugExisteCampoTabela("inProcessado", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "    , inProcessado"
      End If
      If fugExisteCampoTabela("inNaoProcessadoLiquidado", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "    , inNaoProcessadoLiquidado"
      End If
      ' Net committed value for a single row. Example: a type 430 row of 100 gives
      ' vlEmpenhadoBruto 100 and vlEmpenhadoLiquido 100. A type 433 row of 30 with history 455
      ' gives vlAnulado 30 and vlEmpenhadoLiquido -30.
      glbSQL = glbSQL & "       , (vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlCancelamentoRestos + vlEstornoCancelamentoRestos) vlEmpenhadoLiquido"
      glbSQL = glbSQL & "       , (vlEmLiquidacao - vlEstornoEmLiquidacao - vlCanceladoEmLiquidacao + vlEstornoCanceladoEmLiquidacao) vlEmLiquidacaoMenosEstorno"

      ' The available in-liquidation amount depends on idStatusLiquidacao. When the status is 0,
      ' the net liquidated amount is also subtracted. For any other status it is not subtracted,
      ' and only the committed, in-liquidation and cancellation terms count.
      glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 0, vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlCancelamentoNaoProcessadoMenosEstorno - vlEmLiquidacao + vlEstornoEmLiquidacao - vlLiquidado + vlEstornoLiquidado + vlCanceladoEmLiquidacao - vlEstornoCanceladoEmLiquidacao, "
      glbSQL = glbSQL & "             vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado - vlEmLiquidacao + vlEstornoEmLiquidacao + vlCanceladoEmLiquidacao - vlEstornoCanceladoEmLiquidacao - vlCancelamentoNaoProcessadoMenosEstorno) vlEmLiquidacaoDisponivel"

      ' The net liquidated amount is split by status. With status 0 it goes to SemEmLiquidacao,
      ' and with status 1 to ComEmLiquidacao. For any other status both columns are 0, while
      ' vlLiquidadoMenosEstorno below still carries the full net value.
      glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 0, vlLiquidado - vlEstornoLiquidado - vlCancelamentoProcessadoMenosEstorno, 0) vlLiquidadoMenosEstornoSemEmLiquidacao "
      glbSQL = glbSQL & "       , IIF(b.idStatusLiquidacao = 1, vlLiquidado - vlEstornoLiquidado - vlCancelamentoProcessadoMenosEstorno, 0) vlLiquidadoMenosEstornoComEmLiquidacao "
      glbSQL = glbSQL & "       , (vlLiquidado - vlEstornoLiquidado - vlCancelamentoProcessadoMenosEstorno) vlLiquidadoMenosEstorno "
      glbSQL = glbSQL & "       , vlCanceladoEmLiquidacao"
      glbSQL = glbSQL & "       , vlEstornoCanceladoEmLiquidacao"
      glbSQL = glbSQL & "       , vlCancelamentoRestos"
      glbSQL = glbSQL & "       , vlEstornoCancelamentoRestos"
      glbSQL = glbSQL & "       , vlCancelamentoProcessadoMenosEstorno "
      glbSQL = glbSQL & "       , vlCancelamentoNaoProcessadoMenosEstorno "
      glbSQL = glbSQL & "       , vlDevolucaoMenosEstorno"
      ' Cancellations of carried-over commitments count as annulments here. Their reversals are
      ' added back in the same way the vlEstornoAnulado reversals are.
      glbSQL = glbSQL & "       , (vlAnulado - vlEstornoAnulado + vlCancelamentoRestos - vlEstornoCancelamentoRestos) vlAnuladoMenosEstorno"
      ' Paid value gross of withholding: payments plus withholdings in both the carried-over and
      ' current forms, each net of its reversal.
      glbSQL = glbSQL & "       , (vlPago - vlEstornoPago + vlRetencaoRestos - vlEstornoRetencaoRestos + vlRetencao - vlEstornoRetencao) vlPagoComRetencaoMenosEstorno"
      ' Level b: it turns the per-type vlNNN columns from level a into named totals. There is no
      ' GROUP BY at any level, so each view row still corresponds to exactly one Movimento row.
      glbSQL = glbSQL & " FROM ("
      glbSQL = glbSQL & " SELECT cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento, nrSequencia, cdUnidadeGestora, cdContaContabil, cdDespesa, cdReceita"

      ' This check is the pair of the one in level C. Both must test the same column name.
      If fugExisteCampoTabela("CD_UNIDADE_GESTORA_ORIGINAL", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , CD_UNIDADE_GESTORA_ORIGINAL"
      End If

      ' Rows of types 411 and 412 report cdDespesaSecundaria as 0 whatever the stored value is.
      ' Level C passes that 0 through unchanged.
      glbSQL = glbSQL & "    , cdUnidadeFinanceira, case when cdTipoMovimento in (411, 412) then 0 else cdDespesaSecundaria end as cdDespesaSecundaria, cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdFornecedor, cdContrapartida"
      glbSQL = glbSQL & "       , cdTipoMovimento, vlMovimento, cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
      glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal, cdEmenta, inCorrecao, cdBanco"
      ' The stored dtDocumento is exposed under the name dtDocumentoPagto, which is the name level
      ' C lists.
      glbSQL = glbSQL & "       , cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento, dtDocumento as dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
      glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao, idStatusLiquidacao"
      If fugExisteCampoTabela("idEstorno", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & ", idEstorno"
      End If
      glbSQL = glbSQL & ", idFatoContabil, nrControleFatoContabil, idConjuntoLancamento, dtVigenciaConjunto, dtVigenciaLancamento, idLancamento, idSuperavitFinanceiro, idSistema, cdRetencao "
      If fugExisteCampoTabela("inProcessado", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "    , inProcessado "
      End If

      If fugExisteCampoTabela("inNaoProcessadoLiquidado", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "    , inNaoProcessadoLiquidado"
      End If

      ' When the table lacks the column, a constant is produced under the same name. Level C lists
      ' this column unconditionally, so the view can still be created.
      If fugExisteCampoTabela("ID_FUNDAMENTO_LEGAL", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , COALESCE(ID_FUNDAMENTO_LEGAL, 0) ID_FUNDAMENTO_LEGAL"
      Else
         glbSQL = glbSQL & "       , 0 ID_FUNDAMENTO_LEGAL"
      End If

      If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , COALESCE(ID_COMPLEMENTO_FONTE, 0) ID_COMPLEMENTO_FONTE"
      Else
         glbSQL = glbSQL & "       , 0 AS ID_COMPLEMENTO_FONTE"
      End If

      ' Missing flag columns default to 'N', and the missing year defaults to 0, so views built on
      ' older schemas keep the same column set.
      If fugExisteCampoTabela("COVID19", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , COVID19"
      Else
         glbSQL = glbSQL & "       , 'N' COVID19"
      End If

      ' REGULARIZACAO_REPASSE and EXERCICIO_REGULARIZACAO are tested together through the first
      ' name only. The second is assumed to exist whenever the first does.
      If fugExisteCampoTabela("REGULARIZACAO_REPASSE", "Movimento", enuBancoFinanceira.Movimento) Then
         glbSQL = glbSQL & "       , REGULARIZACAO_REPASSE"
         glbSQL = glbSQL & "       , EXERCICIO_REGULARIZACAO"
      Else
         glbSQL = glbSQL & "       , 'N' REGULARIZACAO_REPASSE"
         glbSQL = glbSQL & "       , 0 EXERCICIO_REGULARIZACAO"
      End If

      ' From here on, each named value is a sum of the level a columns. Because each row has one
      ' cdTipoMovimento, at most the terms for that type are non-zero in any row.
      glbSQL = glbSQL & "       , vl401 AS vlOrcado"
      glbSQL = glbSQL & "       , vl402 AS vlCreditoSuplementar"
      glbSQL = glbSQL & "       , vl403 AS vlCreditoEspecial"
      glbSQL = glbSQL & "       , vl404 AS vlCreditoExtraordinario"
      glbSQL = glbSQL & "       , vl409 AS vlReducaoOrcamentaria"
      glbSQL = glbSQL & "       , vl720 + vl729 AS vlFixacaoDoCronograma"
      glbSQL = glbSQL & "       , vl413 AS vlBloqueado"
      glbSQL = glbSQL & "       , vl740 AS vlLimitado"
      glbSQL = glbSQL & "       , vl742 AS vlRecomposto"
      ' Three movement types add up to the gross committed value. A type 431 row of 50 gives 50
      ' here and 0 in the other value columns that ignore type 431.
      glbSQL = glbSQL & "       , vl430 + vl431 + vl432 AS vlEmpenhadoBruto"
      glbSQL = glbSQL & "       , vl433 + vl826 AS vlAnulado"
      ' vl440, vl441, vl443 and vl444 cover every history code of their type. The restos variants
      ' below keep only some history codes of types 443 and 444.
      glbSQL = glbSQL & "       , vl440 + vl443 + vl828 AS vlLiquidado"
      glbSQL = glbSQL & "       , vl434 + vl829 + vl862 AS vlEstornoAnulado"
      glbSQL = glbSQL & "       , vl441 + vl444 + vl825 AS vlEstornoLiquidado"
      ' All type 440 rows count toward vlLiquidacaoRestos, but type 443 rows count only with
      ' history 534.
      glbSQL = glbSQL & "       , vl440 + vl443hs534 AS vlLiquidacaoRestos"
      glbSQL = glbSQL & "       , vl441 + vl444hs535 AS vlEstornoLiquidacaoRestos"
      glbSQL = glbSQL & "       , vl411 AS vlReservaDeDotacao"
      ' A row can feed several totals at once. A type 472 row of 40 with history 455 adds 40 to
      ' vlPago, vlRetencao, vlBaixaRestos and vlRetencaoRestos.
      glbSQL = glbSQL & "       , vl445 + vl472hs455 + vl827 + vl453vl536 AS vlPago"
      glbSQL = glbSQL & "       , vl445hs455 + vl472hs455 AS vlRetencao"
      glbSQL = glbSQL & "       , vl446hs456 + vl473hs456 AS vlEstornoRetencao"
      ' vl433 excludes history 576, so a cancellation with that history is counted in
      ' vlCancelamentoRestos rather than in vlAnulado or vlBaixaRestos.
      glbSQL = glbSQL & "       , vl433 + vl453 + vl472hs455 AS vlBaixaRestos"
      glbSQL = glbSQL & "       , vl433hs455 + vl453hs455 + vl472hs455 AS vlRetencaoRestos"
      glbSQL = glbSQL & "       , vl434 + vl454 + vl473hs456 + vl824hs824hp836 AS vlEstornoBaixaRestos"
      glbSQL = glbSQL & "       , vl454hs456 + vl473hs456 AS vlEstornoRetencaoRestos"
      glbSQL = glbSQL & "       , vl405 AS vlEstornoOrcado"
      glbSQL = glbSQL & "       , vl406 AS vlEstornoCreditoSuplementar"
      glbSQL = glbSQL & "       , vl407 AS vlEstornoCreditoEspecial"
      glbSQL = glbSQL & "       , vl408 AS vlEstornoCreditoExtraordinario"
      glbSQL = glbSQL & "       , vl410 AS vlEstornoReducaoOrcamentaria"
      glbSQL = glbSQL & "       , vl721 + vl729 AS vlEstornoFixacaoDoCronograma"
      glbSQL = glbSQL & "       , vl414 AS vlEstornoBloqueado"
      glbSQL = glbSQL & "       , vl741 AS vlEstornoLimitado"
      glbSQL = glbSQL & "       , vl743 AS vlEstornoRecomposto"
      ' These reversal totals are constant 0, so they exist only to keep the column names present
      ' in the view.
      glbSQL = glbSQL & "       , 0 AS vlEstornoSaldoDoCronograma"
      glbSQL = glbSQL & "       , 0 AS vlEstornoEmpenhadoBruto"
      glbSQL = glbSQL & "       , 0 AS vlEstornoEmpenhadoLiquido"
      glbSQL = glbSQL & "       , vl412 AS vlEstornoReservaDeDotacao"
      glbSQL = glbSQL & "       , vl446 + vl473hs456 + vl824 + vl454vl537 + vl454hs544 AS vlEstornoPago"
      glbSQL = glbSQL & "       , 0 AS vlEstornoAPagarProcessado"
      glbSQL = glbSQL & "       , 0 AS vlEstornoAPagarNaoProcessado"
      glbSQL = glbSQL & "       , 0 AS vlEstornoTotalAPagar"
      ' Cancellations of carried-over commitments: type 433 with history 576, plus type 453 with
      ' history 536 and standard history 576. Reversals follow the 434 and 577 pattern.
      glbSQL = glbSQL & "       , vl433hs576 + vl453hs536hp576 AS vlCancelamentoRestos"
      glbSQL = glbSQL & "       , vl434hs577 + vl454hs537hp577 AS vlEstornoCancelamentoRestos"
      ' These two columns have no alias keyword. The value is still named by the identifier that
      ' follows it.
      glbSQL = glbSQL & "       , vl814 vlEmLiquidacao"
      glbSQL = glbSQL & "       , vl815 vlEstornoEmLiquidacao"
      ' A type 433, history 576 row flagged inMovimentoRestos = -1 counts as cancelled in
      ' liquidation only if MovimentoRestos has a type 814 row with the same unit, year and
      ' commitment. Its nrSequencia must equal this row's nrSequenciaSistema. SELECT DISTINCT 1
      ' yields 1 or no row, and COALESCE turns no row into 0.
      glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 576 AND inMovimentoRestos = -1 AND "
      glbSQL = glbSQL & "                   COALESCE((SELECT DISTINCT 1 FROM MovimentoRestos MR"
      glbSQL = glbSQL & "                              WHERE MR.cdUnidadeGestora = a.cdUnidadeGestora"
      glbSQL = glbSQL & "                                AND MR.nrSequencia = a.nrSequenciaSistema"
      glbSQL = glbSQL & "                                AND MR.dtAnoEmissao = a.dtAnoEmissao"
      glbSQL = glbSQL & "                                AND MR.nrEmpenho = a.nrEmpenho"
      glbSQL = glbSQL & "                                AND MR.cdTipoMovimento = 814), 0) = 1 THEN vl433hs576 ELSE 0 END vlCanceladoEmLiquidacao"
      ' For a type 434, history 577 reversal, the check goes through the Movimento row whose
      ' nrSequencia is this row's nrSequenciaSistema. That row must be flagged inMovimentoRestos =
      ' -1 and be linked to a type 814 MovimentoRestos row.
      glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema = 577 AND "
      glbSQL = glbSQL & "                   COALESCE((SELECT DISTINCT 1 FROM Movimento M, MovimentoRestos MR"
      glbSQL = glbSQL & "                              WHERE M.cdUnidadeGestora = a.cdUnidadeGestora"
      glbSQL = glbSQL & "                                AND M.nrSequencia = a.nrSequenciaSistema"
      glbSQL = glbSQL & "                                AND M.inMovimentoRestos = -1"
      glbSQL = glbSQL & "                                AND MR.cdUnidadeGestora = M.cdUnidadeGestora"
      glbSQL = glbSQL & "                                AND MR.nrSequencia = M.nrSequenciaSistema"
      glbSQL = glbSQL & "                                AND MR.dtAnoEmissao = M.dtAnoEmissao"
      glbSQL = glbSQL & "                                AND MR.nrEmpenho = M.nrEmpenho"
      glbSQL = glbSQL & "                                AND MR.cdTipoMovimento = 814), 0) = 1 THEN vl434hs577 ELSE 0 END vlEstornoCanceladoEmLiquidacao"
      ' Net cancellations, unprocessed and processed. Level C subtracts these from the committed
      ' and liquidated values.
      glbSQL = glbSQL & "      , vl433hs576 - vl434hs577 AS vlCancelamentoNaoProcessadoMenosEstorno"
      glbSQL = glbSQL & "      , vl453hs536hp576 - vl454hs537hp577 AS vlCancelamentoProcessadoMenosEstorno"
      ' Type 454 with history 512 counts as positive and type 453 with history 513 as negative. A
      ' 454/512 row of 20 gives 20, and a 453/513 row of 20 gives -20.
      glbSQL = glbSQL & "      , vl454hs512 - vl453hs513 vlDevolucaoMenosEstorno"
      ' Level a: it keeps every Movimento column and adds one vlNNN column per type and history
      ' combination. That column holds vlMovimento for matching rows and 0 for all others, and a
      ' NULL vlMovimento becomes 0.
      glbSQL = glbSQL & "    FROM (SELECT MOVIMENTO.*"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 401 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl401"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 402 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl402"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 403 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl403"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 404 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl404"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 405 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl405"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 406 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl406"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 407 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl407"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 408 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl408"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 409 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl409"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 410 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl410"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 411 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl411"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 412 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl412"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 413 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl413"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 414 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl414"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 430 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl430"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 431 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl431"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 432 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl432"
      ' Type 433 is split by history code. vl433 covers everything except 576, while vl433hs576
      ' and vl433hs455 pick single codes. A row with history 455 therefore appears in both vl433
      ' and vl433hs455.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema <> 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433hs576"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 433 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433hs455"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema <> 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl434"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 434 AND cdHistoricoSistema = 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl434hs577"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 440 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl440"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 441 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl441"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 443 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl443"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 444 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl444"
      ' History codes 513 and 455 are kept out of the general type 445 column, so payments with
      ' those codes are not counted twice in vlPago.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema NOT IN (513, 455) THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445hs455"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema = 513 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445hs513"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema NOT IN (512, 456) THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446hs456"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema = 512 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446hs512"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453"
      ' The history set and the standard history decide between payment and cancellation. 453 with
      ' history 536 and standard 576 goes to vl453hs536hp576 instead of this column.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema in (536,543) and cdHistoricoPadrao <> 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453vl536"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema in (537,547) and cdHistoricoPadrao <> 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454vl537"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema in (544) THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs544"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 536 and cdHistoricoPadrao = 576 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453hs536hp576"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 537 and cdHistoricoPadrao = 577 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs537hp577"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl453hs455"
      ' Type 454 rows with history 512 or standard history 836 are excluded here. The 512 rows are
      ' captured separately by vl454hs512.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl454hs456"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 443 AND cdHistoricoSistema = 534 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl443hs534"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 444 AND cdHistoricoSistema = 535 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl444hs535"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 472 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 472 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472hs455"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 473 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 473 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473hs456"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 740 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl740"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 741 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl741"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 742 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl742"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 743 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl743"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 720 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl720"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 721 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl721"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 729 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl729"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 824 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl824"
      ' A narrower type 824 column is used only by vlEstornoBaixaRestos. The plain vl824 column
      ' feeds vlEstornoPago.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 824 AND cdHistoricoSistema = 824 AND cdHistoricoPadrao = 836 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl824hs824hp836"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 825 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl825"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 826 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl826"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 827 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl827"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 828 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl828"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 829 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl829"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 814 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl814"
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 815 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl815"
      ' These two columns pass vlMovimento through without COALESCE. A NULL value therefore stays
      ' NULL, and vlDevolucaoMenosEstorno is NULL for that row.
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 512 THEN vlMovimento ELSE 0 END vl454hs512" ' para desreconhecimento
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 513 THEN vlMovimento ELSE 0 END vl453hs513" ' para reconhecimento
      glbSQL = glbSQL & "               , CASE WHEN cdTipoMovimento = 862 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl862"
      glbSQL = glbSQL & "            FROM  MOVIMENTO"
      ' For the view without accounting entries, rows of types 460 to 465 inclusive are dropped
      ' before any column is computed. A type 462 row never reaches that view.
      If parMovimentoSemContabil Then
         glbSQL = glbSQL & " WHERE cdTipoMovimento NOT BETWEEN 460 AND 465"
      End If
      ' Closes levels a, b and C in that order. The aliases a and b are the names that the
      ' correlated subqueries and the IIF conditions refer to.
      glbSQL = glbSQL & "  ) a ) b ) C"

      ' Runs the assembled CREATE VIEW on the ODBC connection and returns its Boolean result.
      fun_DATAVIEW_Movimento = supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC)

   End Function

End Module
