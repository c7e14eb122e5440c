' Rebuilds a set of SQL views in the movement database that split commitment and payment movements
' from earlier years into issued, paid and reversed groups. Every function follows the same
' pattern: drop its view and ignore the outcome, then for views over DATAVIEW_MOVIMENTO_RESTOS
' confirm that object exists, then assemble a CREATE VIEW in the shared glbSQL string and run it
' through supCreateRecordset. Each returns False if the view could not be created and True
' otherwise. The cutoff year comes from glbDtMovimento when the view is created, so the views must
' be rebuilt whenever that date moves into another year. Every source object a view selects from
' must already exist when its CREATE VIEW runs.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio

Partial Public Module modQuery


#Region " Views do Pagamento "

    ''' <summary>
    ''' Builds the view of earlier-year commitments with a positive annulled value, read from
    ''' DATAVIEW_MOVIMENTO_RESTOS; it succeeds without creating anything when that source is absent.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenhado_Restos_Estorno() As Boolean

        ' Starts as failure, so every Exit Function below that does not set the result reports
        ' False to the caller.
        fun_DATAVIEW_Empenhado_Restos_Estorno = False

        glbSQL = "DROP VIEW DATAVIEW_EMPENHADO_RESTOS_ESTORNO"
        ' The drop's result is discarded, so creation goes ahead whether or not the view already
        ' existed, for example on the first run against a database.
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        ' Matches any object in SysObjects with this name, so a table or a view called
        ' DATAVIEW_MOVIMENTO_RESTOS both count as present.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If (supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, 2, 2) = True) Then
            ' No row means the source is absent; the function then closes the snapshot and returns
            ' True, so callers treat the missing source as success rather than as an error.
            If (glbSnapShot.EOF) Then
                'Se a Tabela Movimento_restos nao existe igonara metodo
                glbSnapShot.Close()
                fun_DATAVIEW_Empenhado_Restos_Estorno = True
                Exit Function
            End If
        Else
            ' A failed existence query is reported as False and the view is not created.
            Exit Function
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHADO_RESTOS_ESTORNO AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario"
        glbSQL = glbSQL & "       , vlAnulado"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " WHERE   "

        ' For movement type 833 the row's year must exceed the latest year of any type-833
        ' movement with the same unit, issue year and commitment number, with 0 when there is
        ' none; for any other type the bound is 0, so every row with a dtMovimento passes this
        ' test.
        glbSQL = glbSQL & " YEAR(dtMovimento) >"
        glbSQL = glbSQL & " CASE WHEN cdTipoMovimento = 833 then  "
        glbSQL = glbSQL & " COALESCE((SELECT MAX(YEAR(dtMovimento)) FROM DATAVIEW_MOVIMENTO_RESTOS DPREA"
        glbSQL = glbSQL & " WHERE DPREA.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DPREA.dtAnoEmissao = DATAVIEW_MOVIMENTO_RESTOS.dtanoemissao"
        glbSQL = glbSQL & " AND DPREA.nrEmpenho = DATAVIEW_MOVIMENTO_RESTOS.nrempenho"
        glbSQL = glbSQL & " AND DPREA.cdTipoMovimento = 833),0)"
        glbSQL = glbSQL & " ELSE 0 END"

        glbSQL = glbSQL & " AND idEmpenho = 1"
        ' The year is written into the view as a literal; with glbDtMovimento in 2024 the text
        ' becomes "dtAnoEmissao < 2024", keeping only commitments issued in earlier years.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND vlAnulado > 0"
        ' This is the only statement whose failure matters, and it leaves the result False.
        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Empenhado_Restos_Estorno = True

    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_EMPENHO_EXTRA as a direct pass-through of every column of EmpenhoExtra,
    ''' with no filter.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenho_Extra() As Boolean

        fun_DATAVIEW_Empenho_Extra = False

        glbSQL = "DROP VIEW DATAVIEW_EMPENHO_EXTRA"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHO_EXTRA AS "
        glbSQL = glbSQL & " SELECT *"
        glbSQL = glbSQL & " FROM EmpenhoExtra"
        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Empenho_Extra = True

    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_EMPENHO as a direct pass-through of every column of Empenho, with no
    ''' filter.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenho() As Boolean

        fun_DATAVIEW_Empenho = False

        glbSQL = "DROP VIEW DATAVIEW_EMPENHO"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHO AS "
        glbSQL = glbSQL & " SELECT *"
        glbSQL = glbSQL & " FROM Empenho"
        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Empenho = True

    End Function

    ''' <summary>
    ''' Builds the view of payment movements on commitments issued before the current movement year,
    ''' read from DATAVIEW_MOVIMENTO, with each row's linked retentions summed alongside its value.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Restos() As Boolean

        fun_DATAVIEW_Pagamento_Restos = False

        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_RESTOS"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_RESTOS AS"
        ' Columns named with the DATAVIEW_MOVIMENTO prefix must stay qualified, because the
        ' correlated subqueries below reuse that object under the CPM alias, which would make a
        ' bare name ambiguous.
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
        ' Sums vlRetencaoRestos over movements in the same unit whose nrSequenciaSistema points at
        ' this row's nrSequencia, i.e. the rows hanging off this payment.
        glbSQL = glbSQL & " (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlRetencaoRestos,"
        ' Adds the same linked-retention sum to vlBaixaRestos; for example 1000 with linked
        ' retentions of 50 and 30 gives 1080. With no linked rows SUM yields NULL, so both
        ' vlRetencaoRestos and this total come out NULL rather than 0.
        glbSQL = glbSQL & " vlBaixaRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlBaixaRestosComRetencao"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " Where idEmpenho = 1"

        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Only types 445, 453 and 472 are kept, rows with system history 455 are dropped, and the
        ' next line also removes the single combination type 453 with history 536 and standard
        ' history 576.
        glbSQL = glbSQL & " AND cdTipoMovimento IN (445, 453, 472) and cdHistoricoSistema <> 455"
        glbSQL = glbSQL & " AND NOT (cdTipoMovimento=453 and cdHistoricoSistema=536 and cdHistoricoPadrao=576)"

        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Pagamento_Restos = True

    End Function

    ''' <summary>
    ''' Same shape as the payment view above, but reads DATAVIEW_MOVIMENTO_RESTOS and totals
    ''' vlPagoRestos with its retentions; it succeeds without creating anything when that source is
    ''' absent.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Restos_Exercicios_Anteriores() As Boolean

        fun_DATAVIEW_Pagamento_Restos_Exercicios_Anteriores = False

        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_RESTOS_EXERCICIOS_ANTERIORES"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        ' Same existence test as in the other views over DATAVIEW_MOVIMENTO_RESTOS: no row returns
        ' True without creating the view, and a failed query returns False.
        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If (supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, 2, 2) = True) Then
            If (glbSnapShot.EOF) Then
                'Se a Tabela Movimento_restos nao existe igonara metodo
                glbSnapShot.Close()
                fun_DATAVIEW_Pagamento_Restos_Exercicios_Anteriores = True
                Exit Function
            End If
        Else
            Exit Function
        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_RESTOS_EXERCICIOS_ANTERIORES AS"
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , vlPagoRestos, "
        glbSQL = glbSQL & " (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlRetencaoRestos,"
        ' vlPagamentoRestosComRetencao is vlPagoRestos plus the linked-retention sum, and it is
        ' NULL when no row in the same unit carries this row's nrSequencia as its
        ' nrSequenciaSistema.
        glbSQL = glbSQL & " vlPagoRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlPagamentoRestosComRetencao"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS "
        glbSQL = glbSQL & " Where idEmpenho = 1"

        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' This type set differs from the one in fun_DATAVIEW_Pagamento_Restos, keeping 845 instead
        ' of 472, and it has no exclusion for the 453/536/576 combination.
        glbSQL = glbSQL & " AND cdTipoMovimento IN (445,453,845) "
        glbSQL = glbSQL & " AND cdHistoricoSistema <> 455"

        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Pagamento_Restos_Exercicios_Anteriores = True

    End Function

    ''' <summary>
    ''' Builds the view of reversals of earlier-year payments from DATAVIEW_MOVIMENTO, attaching the
    ''' sequence numbers recorded for each reversal in MovimentoTCE.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Restos_Estorno() As Boolean

        fun_DATAVIEW_Pagamento_Restos_Estorno = False

        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_RESTOS_ESTORNO"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_RESTOS_ESTORNO AS "
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' Rows with no matching MovimentoTCE record get 0 in both sequence columns instead of
        ' NULL.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        glbSQL = glbSQL & "       , vlEstornoBaixaRestos"
        ' The LEFT JOIN keeps reversals that have no MovimentoTCE record; a row with several
        ' matching records appears once for each of them.
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrSequencia = MovimentoTCE.nrsequencia"
        ' The cdTipoLancamento test is in the ON clause rather than in WHERE, so a reversal whose
        ' only MovimentoTCE records have other types is still kept, with zero sequences.
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"

        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Types 446 and 454 are kept, history 456 is dropped, and the next line also removes type
        ' 454 with history 537 and standard history 577.
        glbSQL = glbSQL & " AND cdTipoMovimento IN (446, 454)"
        glbSQL = glbSQL & " AND cdHistoricoSistema <> 456"
        glbSQL = glbSQL & " AND NOT (cdTipoMovimento=454 and cdHistoricoSistema=537 and cdHistoricoPadrao=577)"

        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Pagamento_Restos_Estorno = True

    End Function

    ''' <summary>
    ''' Combines both patterns above: the reversals of earlier-year payments from
    ''' DATAVIEW_MOVIMENTO_RESTOS, with the MovimentoTCE sequences and the summed reversed
    ''' retentions; it succeeds without creating anything when that source is absent.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Restos_Estorno_Exercicios_Anteriores() As Boolean

        fun_DATAVIEW_Pagamento_Restos_Estorno_Exercicios_Anteriores = False

        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then
        End If

        glbSQL = "SELECT 1 FROM SysObjects where name = 'DATAVIEW_MOVIMENTO_RESTOS'"
        If (supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, 2, 2) = True) Then
            If (glbSnapShot.EOF) Then
                'Se a Tabela Movimento_restos nao existe igonara metodo
                glbSnapShot.Close()
                fun_DATAVIEW_Pagamento_Restos_Estorno_Exercicios_Anteriores = True
                Exit Function
            End If
        Else
            Exit Function
        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_RESTOS_ESTORNO_EXERCICIOS_ANTERIORES AS "
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora, DATAVIEW_MOVIMENTO_RESTOS.nrSequencia, DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSistema, DATAVIEW_MOVIMENTO_RESTOS.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO_RESTOS.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO_RESTOS.cdBanco, DATAVIEW_MOVIMENTO_RESTOS.cdAgencia, DATAVIEW_MOVIMENTO_RESTOS.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario "
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoBaixaRestos, COALESCE(nrSequenciaSistemaTCE,0) AS sqBaixaRestos"
        glbSQL = glbSQL & "       , vlEstornoPagoRestos, "
        ' Sums vlEstornoRetencaoRestos over rows in the same unit whose nrSequenciaSistema equals
        ' this row's nrSequencia; the total column adds that sum to vlEstornoPagoRestos and is
        ' NULL when no such rows exist.
        glbSQL = glbSQL & " (SELECT SUM(vlEstornoRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlEstornoRetencaoRestos,"
        glbSQL = glbSQL & " vlEstornoPagoRestos + (SELECT SUM(vlEstornoRetencaoRestos) FROM DATAVIEW_MOVIMENTO_RESTOS AS CPM"
        glbSQL = glbSQL & " WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO_RESTOS.nrSequencia) AS vlEstornoPagamentoRestosComRetencao"
        ' Joined on the same keys and launch type 10 as in fun_DATAVIEW_Pagamento_Restos_Estorno,
        ' so unmatched reversals stay in the view with zero sequence numbers.
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO_RESTOS LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = MovimentoTCE.nrsequencia"
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 10"
        glbSQL = glbSQL & " Where idEmpenho = 1"

        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        ' Unlike fun_DATAVIEW_Pagamento_Restos_Estorno, this view does not drop the type 454,
        ' history 537, standard history 577 combination.
        glbSQL = glbSQL & " AND cdTipoMovimento IN (446, 454) "
        glbSQL = glbSQL & " AND cdHistoricoSistema <> 456"

        If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = False) Then
            'View eh obrigatoria
            Exit Function
        End If

        fun_DATAVIEW_Pagamento_Restos_Estorno_Exercicios_Anteriores = True

    End Function


#End Region

End Module
