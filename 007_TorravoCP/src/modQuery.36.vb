' Rebuilds a set of SQL views over movement data by dropping each view, assembling its CREATE VIEW
' statement in the shared glbSQL string, and running it through supCreateRecordset against
' glbDatabaseMvto. The reference year is read from VariaveisGlobais.glbDtMovimento and written
' into the view text as a literal, so each view stays tied to that year until it is rebuilt. Two
' builders first look up DATAVIEW_MOVIMENTO_RESTOS in SysObjects and read the answer from
' glbSnapShot. The budget payment reversal view reads DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO, so
' that view must exist before the new view is queried.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Builds the view of earlier-year commitment movements with history code 456 and movement type
    ''' 454 or 473, plus two derived sequence links; returns True only when the CREATE statement
    ''' succeeds.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Restos_Estorno() As Boolean
        ' Despite its prefix this is a Boolean; it stays False when creation fails.
        Dim l_lngRetorno As Boolean = False

        ' The drop result is deliberately ignored so that a missing view, as on a first run, does
        ' not stop the rebuild that follows.
        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_RESTOS_ESTORNO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_RESTOS_ESTORNO AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlEstornoRetencaoRestos,"
        ' Two-hop link: finds the row in the same unit whose nrSequencia equals this row's
        ' nrSequenciaSistema and takes that row's own nrSequenciaSistema; it yields NULL when no
        ' row matches and must never match more than one.
        glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO.nrSequenciaSistema) AS nrSequenciaPagamento, "
        ' Finds the type 454 row with history 537 or 544 that points at the same system sequence
        ' found by the nested lookup below; as a scalar subquery it needs at most one such row per
        ' source row.
        glbSQL = glbSQL & " (SELECT nrSequencia FROM DATAVIEW_MOVIMENTO AS CPMEP"
        glbSQL = glbSQL & " WHERE CPMEP.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPMEP.nrSequenciaSistema = "
        glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO.nrSequenciaSistema)"
        ' The unqualified CDHISTORICOSISTEMA binds to the nearest FROM, which is the CPMEP alias,
        ' not the outer DATAVIEW_MOVIMENTO row.
        glbSQL = glbSQL & "        AND   CPMEP.cdTipoMovimento = 454 AND CDHISTORICOSISTEMA IN (537,544)) AS nrSequenciaEstornoPagamento"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' The year is concatenated as a number, so if glbDtMovimento falls in year N the view
        ' keeps emission years up to N-1 until it is recreated.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND CDTIPOMOVIMENTO IN (454, 473) AND CDHISTORICOSISTEMA = 456"
        ' Not of the helper's result equals 0 only when the helper returns True, so this reports
        ' success rather than failure.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            l_lngRetorno = True
        End If

        Return l_lngRetorno
    End Function

    ''' <summary>
    ''' Same retention reversal view as the current-base variant but read from
    ''' DATAVIEW_MOVIMENTO_RESTOS; if that source object is absent it returns True without creating
    ''' anything.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Restos_Estorno_Exercicios_Anteriores() As Boolean
        Dim l_lngRetorno As Boolean = False

        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        ' SysObjects is the SQL Server catalog, so this only tests whether an object with that
        ' name exists in the connected database.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"

        ' The database argument is Nothing and the lookup goes only through the ODBC connection;
        ' its rows are read afterwards through the shared glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, 2)) = 0 Then

            ' No row means the source view is absent; the snapshot is closed and True is returned
            ' because there is nothing to build, which callers cannot tell apart from a successful
            ' build.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                l_lngRetorno = True
            Else

                ' The column list is narrower than in the current-base view, with no
                ' inMovimentoRestos, cdAplicacao, cdFonteRecurso, qtDiasAplicacao, cdInscricao,
                ' tpIdentificacao or cdControleExclusao, so consumers of both views cannot rely on
                ' those columns.
                glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES AS"
                glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
                glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
                glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
                glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
                glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
                glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
                glbSQL = glbSQL & "       , vlEstornoRetencaoRestos,"
                glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
                glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora "
                glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema) AS nrSequenciaPagamento, "
                glbSQL = glbSQL & " (SELECT nrSequencia FROM DATAVIEW_MOVIMENTO_RESTOS AS CPMEP"
                glbSQL = glbSQL & " WHERE CPMEP.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
                glbSQL = glbSQL & " AND CPMEP.nrSequenciaSistema = "
                glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
                glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora "
                glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema)"
                glbSQL = glbSQL & "        AND   CPMEP.cdTipoMovimento = 454 AND CDHISTORICOSISTEMA IN (537,544)) AS nrSequenciaEstornoPagamento"
                glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
                glbSQL = glbSQL & " WHERE idEmpenho = 1"
                glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
                ' Unlike the current-base variant, rows are selected by a positive reversal value
                ' and history 456 with no filter on movement type.
                glbSQL = glbSQL & " AND vlEstornoRetencaoRestos > 0 "
                glbSQL = glbSQL & " AND cdHistoricoSistema = 456"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                    l_lngRetorno = True
                End If

            End If

        End If

        Return l_lngRetorno
    End Function

    ''' <summary>
    ''' Builds the view of earlier-year commitment movements that carry a positive liquidation
    ''' value; the drop-then-create order lets it be rerun at any time.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Restos() As Boolean
        Dim l_lngRetorno As Boolean = False

        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_RESTOS"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_RESTOS AS"
        ' Qualified names are kept for readability; the view reads only DATAVIEW_MOVIMENTO, so no
        ' column is ambiguous here.
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlLiquidacaoRestos "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' With the same year literal rule as above, rows whose emission year equals the movement
        ' year are excluded, and a zero or NULL liquidation value also drops the row.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND vlLiquidacaoRestos > 0"
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            l_lngRetorno = True
        End If

        Return l_lngRetorno
    End Function

    ''' <summary>
    ''' Earlier-year liquidation view over DATAVIEW_MOVIMENTO_RESTOS, built only when that source
    ''' exists according to the catalog check below.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Restos_Exercicios_Anteriores() As Boolean
        Dim l_lngRetorno As Boolean = False

        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_RESTOS_EXERCICIOS_ANTERIORES"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        ' Same existence test as the retention builder; an absent source ends the function with
        ' True and no view.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"

        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, 2)) = 0 Then

            ' The EOF test runs right after the lookup, before glbSnapShot can be replaced by the
            ' CREATE call.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                l_lngRetorno = True
            Else

                glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_RESTOS_EXERCICIOS_ANTERIORES AS"
                glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
                glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
                glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
                glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
                glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
                ' The narrower column list matches the earlier-year retention view, not the
                ' current-base liquidation view.
                glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
                glbSQL = glbSQL & "       , vlLiquidacaoRestos"
                glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
                glbSQL = glbSQL & " WHERE idEmpenho = 1"
                glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
                glbSQL = glbSQL & " AND vlLiquidacaoRestos > 0"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                    l_lngRetorno = True
                End If

            End If

        End If

        Return l_lngRetorno
    End Function

    ''' <summary>
    ''' Builds the view of current-year budget payment reversals, adding the retention reversals
    ''' attached to each one and the payment sequence it points to.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Orcamentario_Estorno() As Boolean
        Dim l_lngRetorno As Boolean = False

        ' As with the other builders, a failed drop is ignored.
        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO AS"
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' vlEstornoRetencao and vlEstornoPagoComRetencao repeat the same windowed sum, so a change
        ' to one window must be copied to the other.
        glbSQL = glbSQL & "       , vlEstornoPago, "
        ' Sums retention reversals for the same unit whose payment link equals this row's
        ' nrSequenciaSistema and whose nrSequencia lies after this row and before the next
        ' qualifying reversal; COALESCE turns no match into 0.
        glbSQL = glbSQL & " COALESCE((SELECT SUM(vlEstornoRetencao) "
        glbSQL = glbSQL & "             FROM DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO"
        glbSQL = glbSQL & "            WHERE DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequenciaPagamento = DATAVIEW_MOVIMENTO.nrSequenciaSistema"
        glbSQL = glbSQL & "              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequencia > DATAVIEW_MOVIMENTO.nrSequencia"
        ' The upper bound is the first later reversal of type 446, with history other than 456 or
        ' 512, or of type 824, matched on unit, system sequence, emission year and commitment
        ' number in the Movimento table; if none exists the bound becomes 99999999999, leaving the
        ' window open.
        glbSQL = glbSQL & "              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequencia < COALESCE((SELECT MIN(nrSequencia) FROM Movimento"
        glbSQL = glbSQL & "                    WHERE ( CDTIPOMOVIMENTO = 446 AND CDHISTORICOSISTEMA NOT IN ( 456, 512 ) OR CDTIPOMOVIMENTO = 824 )"
        glbSQL = glbSQL & "                      AND Movimento.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "                      AND Movimento.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequenciaSistema"
        glbSQL = glbSQL & "                      AND Movimento.dtAnoEmissao = DATAVIEW_MOVIMENTO.dtAnoEmissao"
        glbSQL = glbSQL & "                      AND Movimento.nrEmpenho = DATAVIEW_MOVIMENTO.nrEmpenho"
        glbSQL = glbSQL & "                      AND Movimento.nrSequencia > DATAVIEW_MOVIMENTO.nrSequencia),99999999999)"
        glbSQL = glbSQL & "         ),0) AS vlEstornoRetencao,"
        ' Example: a reversal at sequence 100 with vlEstornoPago 500, the next qualifying reversal
        ' at 150, and retention reversals at 120 worth 30 and at 160 worth 20 give
        ' vlEstornoRetencao 30 and vlEstornoPagoComRetencao 530.
        glbSQL = glbSQL & " vlEstornoPago + COALESCE((SELECT SUM(vlEstornoRetencao) FROM DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO"
        glbSQL = glbSQL & "                            WHERE DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "                              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequenciaPagamento = DATAVIEW_MOVIMENTO.nrSequenciaSistema"
        glbSQL = glbSQL & "              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequencia > DATAVIEW_MOVIMENTO.nrSequencia"
        glbSQL = glbSQL & "              AND DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO.nrSequencia < COALESCE((SELECT MIN(nrSequencia) FROM Movimento"
        glbSQL = glbSQL & "                    WHERE ( CDTIPOMOVIMENTO = 446 AND CDHISTORICOSISTEMA NOT IN ( 456, 512 ) OR CDTIPOMOVIMENTO = 824 )"
        glbSQL = glbSQL & "                      AND Movimento.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "                      AND Movimento.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequenciaSistema"
        glbSQL = glbSQL & "                      AND Movimento.dtAnoEmissao = DATAVIEW_MOVIMENTO.dtAnoEmissao"
        glbSQL = glbSQL & "                      AND Movimento.nrEmpenho = DATAVIEW_MOVIMENTO.nrEmpenho"
        glbSQL = glbSQL & "                      AND Movimento.nrSequencia > DATAVIEW_MOVIMENTO.nrSequencia),99999999999)"
        glbSQL = glbSQL & "         ),0) AS vlEstornoPagoComRetencao,"
        ' For type 824 the payment is one hop away, found as the Movimento row whose nrSequencia
        ' equals this row's nrSequenciaSistema; other types use their own nrSequenciaSistema.
        glbSQL = glbSQL & " CASE WHEN cdTipoMovimento = 824 THEN (SELECT nrSequenciaSistema FROM Movimento M1"
        glbSQL = glbSQL & "                                              WHERE cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "                                                AND nrSequencia = DATAVIEW_MOVIMENTO.NRSEQUENCIASISTEMA)"
        glbSQL = glbSQL & "                                       ELSE nrSequenciaSistema END AS nrSequenciaPagamento "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' This view uses equality on the emission year, so it covers only commitments from the
        ' current year, while the other views in the module cover earlier years.
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
        ' AND binds tighter than OR, and the outer parentheses keep the commitment and year
        ' filters applying to both the 446 branch and the 824 branch.
        glbSQL = glbSQL & " AND (CDTIPOMOVIMENTO = 446 AND CDHISTORICOSISTEMA NOT IN (456,512) OR CDTIPOMOVIMENTO = 824)"
        ' Succeeds under the same True-only rule as the other builders.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            l_lngRetorno = True
        End If

        Return l_lngRetorno
    End Function

End Module
