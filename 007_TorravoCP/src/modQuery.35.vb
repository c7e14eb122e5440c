' Rebuilds six database views over movement data for commitments issued before the year of
' glbDtMovimento. The views cover reversals of settlement of carried-over items, their write-offs,
' and reversals of those write-offs. Each function drops its view with a call whose result is
' discarded, builds a CREATE VIEW statement in the shared glbSQL string, and returns True only
' when supCreateRecordset reports success for that statement. Three functions read
' DATAVIEW_MOVIMENTO; the three ending in Exercicios_Anteriores read DATAVIEW_MOVIMENTO_RESTOS,
' first checking SysObjects for it and returning True without creating anything when it is absent.
' The cutoff year is written into each view's text when it is built, so the views only follow a
' new glbDtMovimento year after these functions run again.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modQuery

    ''' <summary>
    ''' Returns False unless the CREATE VIEW succeeds. The view keeps rows with idEmpenho = 1, an
    ''' issue year before the movement year and a positive vlEstornoLiquidacaoRestos.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Restos_Estorno() As Boolean

        fun_DATAVIEW_Liquidado_Restos_Estorno = False

        ' The drop runs first so CREATE VIEW does not meet an existing view of the same name. Its
        ' result is discarded, so a view that does not exist yet does not stop the rebuild.
        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_RESTOS_ESTORNO"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_RESTOS_ESTORNO AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' For movement type 825 the settlement sequence is found by following two links inside
        ' Movimento for the same managing unit. M2 is the row whose nrSequencia equals this row's
        ' nrSequenciaSistema, and M1 is the row whose nrSequencia equals M2's nrSequenciaSistema;
        ' M1's nrSequenciaSistema is returned. Example: this row has nrSequenciaSistema 50, row 50
        ' points to 30, and row 30 points to 10, so nrSequenciaLiquidacao is 10. Every other type
        ' uses its own nrSequenciaSistema, and a link that finds no row yields NULL.
        glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 825 THEN (SELECT nrSequenciaSistema FROM Movimento M1"
        glbSQL = glbSQL & "                                                   WHERE cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "                                                     AND nrSequencia = (SELECT nrSequenciaSistema  FROM Movimento M2"
        glbSQL = glbSQL & "                                                   WHERE M2.nrSequencia=DATAVIEW_MOVIMENTO.NRSEQUENCIASISTEMA"
        glbSQL = glbSQL & "                                                     AND M2.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora))"
        glbSQL = glbSQL & "                                       ELSE nrSequenciaSistema END AS nrSequenciaLiquidacao "
        glbSQL = glbSQL & "       , vlEstornoLiquidacaoRestos"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' The year is concatenated as a bare number. For example, a movement date in 2024 gives
        ' "dtAnoEmissao < 2024", so only commitments issued in earlier years pass, and that
        ' literal stays in the view definition until it is rebuilt.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND vlEstornoLiquidacaoRestos > 0"

        ' Only this call decides the return value; an earlier failed drop is not reported.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Liquidado_Restos_Estorno = True
        End If

    End Function

    ''' <summary>
    ''' Works like the current-year reversal view but reads DATAVIEW_MOVIMENTO_RESTOS. Its column
    ''' list is shorter: it has no inMovimentoRestos, cdAplicacao, cdFonteRecurso, qtDiasAplicacao,
    ''' cdInscricao, tpIdentificacao, cdControleExclusao or nrSequenciaLiquidacao.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Restos_Estorno_Exercicios_Anteriores() As Boolean

        fun_DATAVIEW_Liquidado_Restos_Estorno_Exercicios_Anteriores = False

        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        ' The existence check runs after the drop, so when the source view is missing the old
        ' target view is already gone and nothing replaces it. The check uses the ODBC connection
        ' with Nothing for the database and a snapshot recordset; if the check itself fails, the
        ' function returns False.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, 2) Then
            Exit Function
        Else
            ' EOF means no object with that name exists, so the snapshot is closed and True is
            ' returned: a missing source counts as success rather than an error.
            If glbSnapShot.EOF Then : glbSnapShot.Close()

                fun_DATAVIEW_Liquidado_Restos_Estorno_Exercicios_Anteriores = True
                Exit Function
            Else
            End If
        End If

        ' This point is reached only when DATAVIEW_MOVIMENTO_RESTOS was found.
        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , vlEstornoLiquidacaoRestos "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' The cutoff year is taken from the same glbDtMovimento as the current-year view, so both
        ' views split on the same year.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND vlEstornoLiquidacaoRestos > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Liquidado_Restos_Estorno_Exercicios_Anteriores = True
        End If

    End Function

    ''' <summary>
    ''' Builds the write-off view from DATAVIEW_MOVIMENTO for earlier-year commitments with movement
    ''' type 433, 453 or 472, excluding system history 455. It adds the retentions linked to each
    ''' write-off and a total that includes them.
    ''' </summary>
    Private Function fun_DATAVIEW_Baixa_Restos() As Boolean

        fun_DATAVIEW_Baixa_Restos = False

        glbSQL = "DROP VIEW DATAVIEW_BAIXA_RESTOS"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_BAIXA_RESTOS AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlBaixaRestos, "
        ' Retentions are the rows of the same managing unit whose nrSequenciaSistema points at
        ' this row's nrSequencia, summed together. When no such row exists, SUM gives NULL, not
        ' zero.
        glbSQL = glbSQL & "      (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "               WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "               AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlRetencaoRestos,"
        ' The subquery is written out again because a column alias cannot be referenced within the
        ' same SELECT list. Example: vlBaixaRestos 1000 with linked retentions 100 and 50 gives
        ' vlRetencaoRestos 150 and vlBaixaRestosComRetencao 1150. With no linked rows, both
        ' columns are NULL, since NULL plus a number is NULL.
        glbSQL = glbSQL & " vlBaixaRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlBaixaRestosComRetencao"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Unlike the other views, rows here are chosen by movement type and history code rather
        ' than by a positive value column, so a write-off row with zero value can still appear.
        glbSQL = glbSQL & " AND cdTipoMovimento IN (433, 453, 472) and cdHistoricoSistema <> 455"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Baixa_Restos = True
        End If

    End Function

    ''' <summary>
    ''' Counterpart of fun_DATAVIEW_Baixa_Restos over DATAVIEW_MOVIMENTO_RESTOS. It computes the
    ''' same retention sum and total, uses the shorter column list, and performs the same source
    ''' existence check as the other Exercicios_Anteriores functions.
    ''' </summary>
    Private Function fun_DATAVIEW_Baixa_Restos_Exercicios_Anteriores() As Boolean

        fun_DATAVIEW_Baixa_Restos_Exercicios_Anteriores = False

        glbSQL = "DROP VIEW DATAVIEW_BAIXA_RESTOS_EXERCICIOS_ANTERIORES"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        ' Same catalog lookup as the other earlier-years functions; the target view has already
        ' been dropped when it runs.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, 2) Then
            Exit Function
        Else
            ' An empty result ends the function with True and no view created.
            If glbSnapShot.EOF Then : glbSnapShot.Close()

                fun_DATAVIEW_Baixa_Restos_Exercicios_Anteriores = True
                Exit Function
            Else
            End If
        End If

        glbSQL = "CREATE VIEW DATAVIEW_BAIXA_RESTOS_EXERCICIOS_ANTERIORES AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , vlBaixaRestos, "
        glbSQL = glbSQL & " (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlRetencaoRestos,"
        glbSQL = glbSQL & " vlBaixaRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlBaixaRestosComRetencao"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Unlike the current-year write-off view, which filters by movement type and history, rows
        ' here are chosen by a positive vlBaixaRestos.
        glbSQL = glbSQL & " AND vlBaixaRestos > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Baixa_Restos_Exercicios_Anteriores = True
        End If

    End Function

    ''' <summary>
    ''' Builds the view of write-off reversals from DATAVIEW_MOVIMENTO, adding two sequence numbers
    ''' taken from a matching MovimentoTCE entry when one exists.
    ''' </summary>
    Private Function fun_DATAVIEW_Baixa_Restos_Estorno() As Boolean

        fun_DATAVIEW_Baixa_Restos_Estorno = False

        glbSQL = "DROP VIEW DATAVIEW_BAIXA_RESTOS_ESTORNO"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_BAIXA_RESTOS_ESTORNO AS "

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' Movements with no MovimentoTCE match get 0 in both sequence columns instead of NULL, so
        ' readers can compare against zero.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        glbSQL = glbSQL & "       , vlEstornoBaixaRestos"
        ' The LEFT JOIN keeps every qualifying movement whether or not a MovimentoTCE row exists.
        ' A movement matching several TCE rows appears once per match.
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrEmpenho = MovimentoTCE.nrEmpenho"
        ' The commitment's issue year is matched against dtAnoEmpenho, a differently named column
        ' in MovimentoTCE.
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrSequencia = MovimentoTCE.nrsequencia"
        ' The cdTipoLancamento filter sits in the ON clause, so it only limits which TCE rows
        ' join. Placed in WHERE, it would discard movements that lack a type-10 entry.
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' These WHERE conditions apply after the join, so they filter movements on their own
        ' columns regardless of whether a TCE match was found.
        glbSQL = glbSQL & " AND vlEstornoBaixaRestos > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Baixa_Restos_Estorno = True
        End If

    End Function

    ''' <summary>
    ''' Counterpart over DATAVIEW_MOVIMENTO_RESTOS with the same MovimentoTCE join and zero
    ''' defaults, the shorter column list and the source existence check. It returns True without
    ''' creating the view when the source is absent.
    ''' </summary>
    Private Function fun_DATAVIEW_Baixa_Restos_Estorno_Exercicios_Anteriores() As Boolean

        fun_DATAVIEW_Baixa_Restos_Estorno_Exercicios_Anteriores = False

        glbSQL = "DROP VIEW DATAVIEW_BAIXA_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES"
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

        ' The lookup happens after the drop, as in the other earlier-years functions, so a missing
        ' source leaves no reversal view behind.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, 2) Then
            Exit Function
        Else
            ' A missing source view is reported as success, so callers cannot tell it apart from a
            ' created view by the return value alone.
            If glbSnapShot.EOF Then : glbSnapShot.Close()

                fun_DATAVIEW_Baixa_Restos_Estorno_Exercicios_Anteriores = True
                Exit Function
            Else
            End If
        End If

        glbSQL = "CREATE VIEW DATAVIEW_BAIXA_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES AS "

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        ' The same COALESCE defaults as the current-year reversal view, so both views report 0
        ' when no TCE entry matched.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        glbSQL = glbSQL & "       , vlEstornoBaixaRestos "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = MovimentoTCE.nrsequencia"
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Rows need a positive vlEstornoBaixaRestos and an issue year before the movement year,
        ' the same selection as the current-year reversal view.
        glbSQL = glbSQL & " AND vlEstornoBaixaRestos > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
        Else
            fun_DATAVIEW_Baixa_Restos_Estorno_Exercicios_Anteriores = True
        End If

    End Function

End Module
