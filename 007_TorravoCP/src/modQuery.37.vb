' Builds a family of SQL views over the movement data by writing each statement into the shared
' glbSQL string and running it through supCreateRecordset against the movement database. Each
' builder issues a DROP VIEW, ignores its result, and then runs its CREATE VIEW. The CREATE
' filters DATAVIEW_MOVIMENTO or DATAVIEW_MOVIMENTO_RESTOS to rows with idEmpenho = 1, by issue
' year against the year of VariaveisGlobais.glbDtMovimento, and by movement type, history code or
' a positive amount. Because glbSQL is overwritten at every step, each statement is executed
' before the next one is assembled.
Imports VBLibrary
Imports SULibrary
Imports System.Linq
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Partial Module modQuery

    ''' <summary>
    ''' Produces DATAVIEW_RETENCAO_RESTOS: prior-year commitment rows with the vlRetencaoRestos
    ''' column, limited to movement types 453 and 472 with system history 455. Returns True only
    ''' when the CREATE VIEW call reports success.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Restos() As Boolean
        fun_DATAVIEW_Retencao_Restos = False
        ' The drop result is not tested, so when the view does not exist yet the function still
        ' goes on to the CREATE below.
        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_RESTOS"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_RESTOS AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlRetencaoRestos"
        ' nrSequenciaSistema is exposed a second time under the name nrSequenciaPagamento, so
        ' readers of this view can use either name.
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrSequenciaSistema AS nrSequenciaPagamento "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        ' The year is concatenated as a literal. When glbDtMovimento falls in year Y, the view
        ' keeps only commitments issued in Y-1 or earlier. The view body is fixed when it is
        ' created, so it has to be rebuilt whenever glbDtMovimento moves to another year.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
        'a. o movimento de REGISTRO DE RESTO A PAGAR NÃO PROCESSADO de empenhos de exercícios anteriores (OBS: Tipo de movimentação = 453/Histórico padrão = 455 e Tipo de movimentação = 472/Histórico padrão = 455) que estejam com Retenções de Restos a Pagar.
        glbSQL = glbSQL & " AND CDTIPOMOVIMENTO IN (453, 472) AND CDHISTORICOSISTEMA = 455"
        ' Only this call decides the return value; if it fails, the initial False stays.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        Else
            fun_DATAVIEW_Retencao_Restos = True
        End If
    End Function


    ''' <summary>
    ''' Produces DATAVIEW_RETENCAO_RESTOS_EXERCICIOS_ANTERIORES from DATAVIEW_MOVIMENTO_RESTOS, but
    ''' only when that source object exists. When it does not exist, the function returns True after
    ''' the old view has already been dropped, so no view of this name is left.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Restos_Exercicios_Anteriores() As Boolean
        fun_DATAVIEW_Retencao_Restos_Exercicios_Anteriores = False
        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_RESTOS_EXERCICIOS_ANTERIORES"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        ' Existence is checked in the SQL Server SysObjects catalog before the CREATE runs,
        ' because a view cannot be created over an object that is not there.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        ' If the lookup call itself fails, the function returns False without trying the CREATE.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, RECORDSET_TYPE_DYNASET, 2) Then
        Else
            ' EOF on glbSnapShot, the recordset read after the lookup, means no row came back, so
            ' the source object is absent. The recordset is closed, and this absence counts as
            ' success.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                fun_DATAVIEW_Retencao_Restos_Exercicios_Anteriores = True
            Else
                ' The column list differs from DATAVIEW_RETENCAO_RESTOS: inMovimentoRestos,
                ' cdAplicacao, cdFonteRecurso, qtDiasAplicacao, cdInscricao, tpIdentificacao and
                ' cdControleExclusao are not selected. Several other columns are qualified with
                ' DATAVIEW_MOVIMENTO_RESTOS.
                glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_RESTOS_EXERCICIOS_ANTERIORES AS"
                glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
                glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
                glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
                glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
                glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
                glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
                glbSQL = glbSQL & "       , vlRetencaoRestos"
                glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema AS nrSequenciaPagamento "
                glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
                glbSQL = glbSQL & " WHERE idEmpenho = 1"
                glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
                'a. "o movimento de REGISTRO DE RESTO A PAGAR NÃO PROCESSADO e movimento de pagamento de restos a pagar de empenhos de exercícios anteriores" (OBS: Tipo de movimentação = 453/Histórico padrão = 455 e Tipo de movimentação = 472/Histórico padrão = 455) que estejam com Retenções de Restos a Pagar - movimentos anteriores a janeiro/2010
                glbSQL = glbSQL & " AND vlRetencaoRestos > 0 "
                ' Unlike DATAVIEW_RETENCAO_RESTOS, no movement-type filter is applied here. A row
                ' qualifies by having a positive vlRetencaoRestos and system history 455, besides
                ' the idEmpenho and prior-year conditions. For example, a type 472 row with
                ' history 455 and vlRetencaoRestos = 0 appears in DATAVIEW_RETENCAO_RESTOS but not
                ' here.
                glbSQL = glbSQL & " AND cdHistoricoSistema = 455 "
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                Else
                    fun_DATAVIEW_Retencao_Restos_Exercicios_Anteriores = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Produces DATAVIEW_PAGAMENTO_ORCAMENTARIO as the union of current-year payments (type 445)
    ''' and payment reversals (type 827). Each branch is joined to DATAVIEW_CONTA_CORRENTE to add
    ''' paying bank, agency and account columns beside the creditor's own.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Orcamentario() As Boolean
        fun_DATAVIEW_Pagamento_Orcamentario = False

        ' The whole rebuild depends on fugExisteView finding PPAContaCorrente through
        ' glbDataBasePAODBC. When it does not find it, nothing is dropped or created, and the
        ' function still returns True.
        If fugExisteView("PPAContaCorrente", glbDataBasePAODBC) Then
            glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_ORCAMENTARIO"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
            End If

            ' Both SELECTs of the UNION below must keep the same number and order of columns.
            ' UNION, unlike UNION ALL, also removes rows that are identical in every column.
            glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_ORCAMENTARIO AS"

            'Movimentos de pagamento
            glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
            glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
            glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
            glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
            glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
            glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
            glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
            glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
            glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
            glbSQL = glbSQL & "       , vlPago, "
            ' vlRetencao sums vlRetencao over every movement of the same management unit whose
            ' nrSequenciaSistema points at this payment's nrSequencia, meaning the retentions
            ' linked to the payment. When no such rows exist, SUM yields NULL rather than 0.
            glbSQL = glbSQL & " (SELECT SUM(vlRetencao) FROM DATAVIEW_MOVIMENTO AS CPM"
            glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
            glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlRetencao,"

            ' The same correlated sum is added to vlPago. A payment of 900 with linked retentions
            ' of 60 and 40 gives vlPagoComRetencao = 1000. With no linked retentions, adding NULL
            ' makes this column NULL as well.
            glbSQL = glbSQL & " vlPago + (SELECT SUM(vlRetencao) FROM DATAVIEW_MOVIMENTO AS CPM"
            glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
            glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlPagoComRetencao,"

            ' The movement's own bank fields become the creditor columns. The account data found
            ' through cdContaContabil becomes the paying-account columns.
            glbSQL = glbSQL & " DATAVIEW_MOVIMENTO.cdBanco AS cdBancoCredor, DATAVIEW_MOVIMENTO.cdAgencia AS cdAgenciaCredor, DATAVIEW_MOVIMENTO.cdContaCorrente AS cdContaCorrenteCredor, "
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdBanco AS cdBancoPagto, DATAVIEW_CONTA_CORRENTE.cdAgencia AS cdAgenciaPagto, "
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdContaCorrente AS cdContaCorrentePagto, "
            'Dataview usado para buscar a conta conforme tela PREFETPA
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdAgenciaTC AS cdAgenciaPagtoTCE, DATAVIEW_CONTA_CORRENTE.cdContaCorrenteTC AS cdContaCorrentePagtoTCE "
            glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
            ' The LEFT JOIN keeps a payment even when its accounting account has no row in
            ' DATAVIEW_CONTA_CORRENTE; the paying-account columns are then NULL. If several rows
            ' share that cdContaContabil, the payment appears once per match.
            glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CORRENTE"
            glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdContaContabil = DATAVIEW_CONTA_CORRENTE.cdContaContabil "
            glbSQL = glbSQL & " WHERE idEmpenho = 1"
            'a. na fase de pagamento de despesa orçamentária com movimento de pagamento realizado no exercício financeiro vigente até a data de referência e empenho de exercício financeiro vigente (nrAnoEmissao = Ano de Movimento). 
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
            ' Payments are type 445, and system history 455, the code the retention views select,
            ' is left out here.
            glbSQL = glbSQL & " AND CDTIPOMOVIMENTO = 445 AND CDHISTORICOSISTEMA <> 455"

            'Estorno de Pagamento (827) - Não gera restos cancelado
            glbSQL = glbSQL & " UNION "
            ' The second branch covers payment reversals of type 827 and uses the same column
            ' layout as the first branch.
            glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
            glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
            glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
            ' In this branch cdContaContabil comes from the PrestacaoContas subquery, not from the
            ' reversal row itself.
            glbSQL = glbSQL & "       , PrestacaoContas.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
            glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
            glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
            glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
            glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
            glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
            glbSQL = glbSQL & "       , vlPago, "
            ' Reversals carry no retention, so vlRetencao is fixed at 0 and vlPagoComRetencao
            ' equals vlPago.
            glbSQL = glbSQL & "         0 vlRetencao,"
            glbSQL = glbSQL & "         vlPago AS vlPagoComRetencao,"


            'Caso tenha objeto de despesa diferente no estorno de pagamento utilizar a conta de restos do item associado ao item original.
            glbSQL = glbSQL & " DATAVIEW_MOVIMENTO.cdBanco AS cdBancoCredor, DATAVIEW_MOVIMENTO.cdAgencia AS cdAgenciaCredor, DATAVIEW_MOVIMENTO.cdContaCorrente AS cdContaCorrenteCredor, "
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdBanco AS cdBancoPagto, DATAVIEW_CONTA_CORRENTE.cdAgencia AS cdAgenciaPagto, "
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdContaCorrente AS cdContaCorrentePagto, "
            'Dataview usado para buscar a conta conforme tela PREFETPA
            glbSQL = glbSQL & " DATAVIEW_CONTA_CORRENTE.cdAgenciaTC AS cdAgenciaPagtoTCE, DATAVIEW_CONTA_CORRENTE.cdContaCorrenteTC AS cdContaCorrentePagtoTCE "
            glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
            'Caso tenha objeto de despesa diferente no estorno de pagamento utilizar a conta de restos = objeto de despesa associado ao item original.
            glbSQL = glbSQL & "   INNER JOIN (SELECT Devolucao.cdContaContabil, AjustePagto.cdUnidadeGestora, AjustePagto.nrSequencia "
            glbSQL = glbSQL & "                 FROM Movimento AjustePagto, Movimento Devolucao"
            glbSQL = glbSQL & "                WHERE AjustePagto.cdUnidadeGestora = Devolucao.cdUnidadeGestora"
            glbSQL = glbSQL & "                  AND AjustePagto.nrSequenciaSistema = Devolucao.nrSequencia"
            glbSQL = glbSQL & "                  AND AjustePagto.cdTipoMovimento = 824"
            glbSQL = glbSQL & "                  AND Devolucao.cdTipoMovimento = 836) PrestacaoContas"
            ' A reversal matches when its nrSequenciaSistema equals an adjustment's nrSequencia in
            ' the same unit. Because this is an INNER JOIN, reversals without such an 824/836
            ' chain are left out of the view, and several matches repeat the row.
            glbSQL = glbSQL & "      ON (PrestacaoContas.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora AND PrestacaoContas.nrSequencia = DATAVIEW_MOVIMENTO.nrSequenciaSistema)"
            glbSQL = glbSQL & " LEFT JOIN DATAVIEW_CONTA_CORRENTE"
            ' Account data is looked up with the account taken from the return movement, not with
            ' DATAVIEW_MOVIMENTO.cdContaContabil.
            glbSQL = glbSQL & " ON PrestacaoContas.cdContaContabil = DATAVIEW_CONTA_CORRENTE.cdContaContabil"
            glbSQL = glbSQL & " WHERE idEmpenho = 1"
            'a. na fase de pagamento de despesa orçamentária com movimento de pagamento realizado no exercício financeiro vigente até a data de referência e empenho de exercício financeiro vigente (nrAnoEmissao = Ano de Movimento). 
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
            ' The same year and history rules as the payment branch apply here, to type 827.
            glbSQL = glbSQL & " AND CDTIPOMOVIMENTO = 827 AND CDHISTORICOSISTEMA <> 455"

            ' A failed CREATE exits with the initial False. Only success, or skipping the If block
            ' when fugExisteView is false, reaches the True assignment.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
                Exit Function
            End If
        End If
        fun_DATAVIEW_Pagamento_Orcamentario = True
    End Function


    ''' <summary>
    ''' Produces DATAVIEW_LIQUIDADO_ORCAMENTARIO_ESTORNO: current-year commitment rows with a
    ''' positive vlEstornoLiquidado, plus nrSequenciaLiquidacao identifying the liquidation being
    ''' reversed.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Orcamentario_Estorno() As Boolean

        fun_DATAVIEW_Liquidado_Orcamentario_Estorno = False
        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_ORCAMENTARIO_ESTORNO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_ORCAMENTARIO_ESTORNO AS"
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' For type 825, the liquidation is reached by two hops through Movimento within the same
        ' unit. First find M2, whose nrSequencia is this row's nrSequenciaSistema, and take M2's
        ' nrSequenciaSistema. Then find M1 with that nrSequencia and return M1's
        ' nrSequenciaSistema. Example: the row points to 50, movement 50 points to 40, and
        ' movement 40 points to 30, so nrSequenciaLiquidacao = 30. All other types use their own
        ' nrSequenciaSistema.
        glbSQL = glbSQL & "       , CASE WHEN cdTipoMovimento = 825 THEN (SELECT nrSequenciaSistema FROM Movimento M1"
        glbSQL = glbSQL & "                                                   WHERE cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        ' Both lookups are scalar subqueries. A missing link gives NULL, and more than one
        ' matching row makes the query fail when the view is read.
        glbSQL = glbSQL & "                                                     AND nrSequencia = (SELECT nrSequenciaSistema  FROM Movimento M2"
        glbSQL = glbSQL & "                                                   WHERE M2.nrSequencia=DATAVIEW_MOVIMENTO.NRSEQUENCIASISTEMA"
        glbSQL = glbSQL & "                                                     AND M2.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora))"
        glbSQL = glbSQL & "                                       ELSE nrSequenciaSistema END AS nrSequenciaLiquidacao "
        glbSQL = glbSQL & "       , vlEstornoLiquidado "

        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
        ' Only rows with vlEstornoLiquidado > 0 are kept, so zero and NULL amounts are excluded.
        glbSQL = glbSQL & " AND vlEstornoLiquidado > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        Else
            fun_DATAVIEW_Liquidado_Orcamentario_Estorno = True
        End If
    End Function

    ''' <summary>
    ''' Produces DATAVIEW_LIQUIDADO_ORCAMENTARIO from current-year commitment rows with a positive
    ''' vlLiquidado. No return type is declared, so the False/True result is returned as Object.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidado_Orcamentario()
        fun_DATAVIEW_Liquidado_Orcamentario = False

        glbSQL = "DROP VIEW DATAVIEW_LIQUIDADO_ORCAMENTARIO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDADO_ORCAMENTARIO AS"

        'Movimentos de Empenhos
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlLiquidado "

        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(VariaveisGlobais.glbDtMovimento)
        ' Zero or NULL vlLiquidado fails this comparison and is filtered out, as are commitments
        ' from any year other than the year of glbDtMovimento.
        glbSQL = glbSQL & " AND vlLiquidado > 0"

        ' The result is True only when the CREATE succeeds; as in the other builders, the outcome
        ' of the DROP above has no effect on it.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, RECORDSET_TYPE_SNAPSHOT, glbPlataforma) Then
        Else
            fun_DATAVIEW_Liquidado_Orcamentario = True
        End If
    End Function



End Module
