' Rebuilds four database views over DATAVIEW_MOVIMENTO in the movement database: commitments,
' commitment reversals, retentions and retention reversals. Each function follows the same
' sequence. It drops its view and ignores the result, then builds the CREATE VIEW text in the
' shared glbSQL and runs it through supCreateRecordset against glbDatabaseMvto,
' glbDatabaseMvtoODBC and glbPlataforma. Each returns True only when the create succeeds. Three of
' the views write the year of glbDtMovimento into their definition as a literal, so they filter on
' whatever year that variable held when they were last created.
Imports GARMETIX.Financeira.Aplicacao._Configuracao
Imports GARMETIX.Financeira.Dominio._Configuracao
Imports GARMETIX.Financeira.Aplicacao._Orcamentario
Imports GARMETIX.Financeira.Dominio._Orcamentario
Imports GARMETIX.Financeira.Aplicacao._Tesouraria
Imports GARMETIX.Financeira.Dominio._Tesouraria
Imports GARMETIX.Financeira.Aplicacao._Contabil
Imports GARMETIX.Financeira.Dominio._Contabil
Imports GARMETIX.Financeira.Aplicacao._Patrimonial
Imports GARMETIX.Financeira.Dominio._Patrimonio
Imports GARMETIX.Financeira.Aplicacao._Credito
Imports GARMETIX.Financeira.Dominio._Credito
Imports GARMETIX.Financeira.Dominio._RegistroFundiario
Imports GARMETIX.Financeira.Aplicacao._RegistroFundiario

Imports System.Reflection
Imports GARMETIX.Financeira.Dominio._Arrecadacao
Imports GARMETIX.Financeira.Dominio._Escrituracao
Imports GARMETIX.Financeira.Aplicacao._Planejamento
Imports GARMETIX.Financeira.Dominio._Planejamento
Imports System.Data.SqlClient

Imports GARMETIX.Financeira.RF.Dominio._Agro
Imports GARMETIX.Financeira.RF.Aplicacao._Agro
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.TipoRecordset

Partial Public Module modQuery

#Region " Declaração das views "

    ''' <summary>
    ''' Builds DATAVIEW_EMPENHADO_ORCAMENTARIO from rows with idEmpenho = 1 and a positive
    ''' vlEmpenhadoBruto, attaching the MovimentoTCE sequence of entry type 1. It returns False if
    ''' the create statement fails.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenhado_Orcamentario() As Boolean

        fun_DATAVIEW_Empenhado_Orcamentario = False

        ' The drop runs first because CREATE VIEW fails when the view already exists. Its result
        ' is discarded by the empty If, so a view that does not exist yet, as on a first run, does
        ' not stop the rebuild.
        glbSQL = "DROP VIEW DATAVIEW_EMPENHADO_ORCAMENTARIO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHADO_ORCAMENTARIO AS"
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao, idSistema"
        ' Rows with no matching MovimentoTCE row get a NULL nrSequenciaTCE from the left join.
        ' COALESCE turns that into 0, so sqEmpenho is never NULL.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEmpenho"
        glbSQL = glbSQL & "       , vlEmpenhadoBruto"
        ' The join is LEFT, so a movement without a TCE row still appears. The cdTipoLancamento
        ' test sits in ON rather than WHERE; in WHERE it would reject the NULL rows and act as an
        ' inner join. A movement matching several type-1 TCE rows appears once per match.
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrSequencia = MovimentoTCE.nrsequencia"
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 1"
        ' The filters are applied after the join and do not depend on MovimentoTCE. The TCE table
        ' only adds sqEmpenho and never removes rows.
        glbSQL = glbSQL & " Where idEmpenho = 1"
        glbSQL = glbSQL & " AND vlEmpenhadoBruto > 0"

        ' On failure the function exits with the False set at its start. The view was already
        ' dropped, so it stays missing until a later successful call.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Empenhado_Orcamentario = True

    End Function

    ''' <summary>
    ''' Builds DATAVIEW_EMPENHADO_ORCAMENTARIO_ESTORNO for commitment rows with a positive vlAnulado
    ''' in the year of glbDtMovimento. It joins TCE entries of type 2 instead of type 1, and unlike
    ''' the commitment view it has no idSistema column.
    ''' </summary>
    Private Function fun_DATAVIEW_Empenhado_Orcamentario_Estorno() As Boolean

        fun_DATAVIEW_Empenhado_Orcamentario_Estorno = False

        ' The drop result is ignored for the same reason as in the commitment view, so a missing
        ' view does not block the create.
        glbSQL = "DROP VIEW DATAVIEW_EMPENHADO_ORCAMENTARIO_ESTORNO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_EMPENHADO_ORCAMENTARIO_ESTORNO AS"
        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' Both values come from the same matched type-2 TCE row. When no row matches, both are 0
        ' rather than NULL.
        glbSQL = glbSQL & "       , COALESCE(nrSequenciaTCE,0) AS sqEstornoEmpenho, COALESCE(nrSequenciaSistemaTCE,0) AS sqEmpenho"
        glbSQL = glbSQL & "       , vlAnulado"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO LEFT JOIN MovimentoTCE"
        glbSQL = glbSQL & " ON DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoTCE.cdUnidadeGestora"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrEmpenho = MovimentoTCE.nrEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoTCE.dtAnoEmpenho"
        glbSQL = glbSQL & " AND DATAVIEW_MOVIMENTO.nrSequencia = MovimentoTCE.nrsequencia"
        glbSQL = glbSQL & " AND MovimentoTCE.cdTipoLancamento = 2"
        glbSQL = glbSQL & " WHERE idEmpenho = 1 "
        ' Year returns an integer that is concatenated into the statement, so the view keeps that
        ' fixed year. Moving glbDtMovimento into another year has no effect on the view until this
        ' function runs again.
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND vlAnulado > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Empenhado_Orcamentario_Estorno = True

    End Function

    ''' <summary>
    ''' Builds DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO over retention reversal movements of the
    ''' glbDtMovimento year. For each row it adds the payment sequence reached by two hops through
    ''' nrSequenciaSistema, and that sequence again when it points at a payment reversal.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Orcamentario_Estorno() As Boolean

        fun_DATAVIEW_Retencao_Orcamentario_Estorno = False

        ' The drop result is ignored, as in the other views.
        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_ORCAMENTARIO_ESTORNO AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        glbSQL = glbSQL & "       , vlEstornoRetencao, "
        ' This correlated subquery finds, in the same cdUnidadeGestora, the row whose nrSequencia
        ' equals this row's nrSequenciaSistema, and returns that row's own nrSequenciaSistema.
        ' Example: a reversal row with nrSequenciaSistema 50 points to row 50. If row 50 has
        ' nrSequenciaSistema 30, nrSequenciaPagamento is 30, and it is NULL when row 50 is absent.
        glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO.nrSequenciaSistema) AS nrSequenciaPagamento, "
        ' This repeats the two-hop lookup to get a sequence, here 30 in the example above. It
        ' returns that row's nrSequencia only if the row has cdTipoMovimento 446 and
        ' cdHistoricoSistema 446 or 531; otherwise the column is NULL.
        glbSQL = glbSQL & " (SELECT nrSequencia FROM DATAVIEW_MOVIMENTO AS CPMEP"
        glbSQL = glbSQL & " WHERE CPMEP.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & " AND CPMEP.nrSequencia = "
        glbSQL = glbSQL & " (SELECT nrSequenciaSistema FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "        WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND   CPM.nrSequencia = DATAVIEW_MOVIMENTO.nrSequenciaSistema)"
        ' The unqualified CDHISTORICOSISTEMA resolves to the nearest table in scope, CPMEP, so it
        ' tests the looked-up row and not the outer retention row.
        glbSQL = glbSQL & "        AND   CPMEP.cdTipoMovimento = 446 AND CDHISTORICOSISTEMA IN (446, 531)) AS nrSequenciaEstornoPagamento"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento)
        ' The movement type may be 446 or 473, but the system history must be 456.
        glbSQL = glbSQL & " AND CDTIPOMOVIMENTO IN (446, 473) AND CDHISTORICOSISTEMA = 456"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Retencao_Orcamentario_Estorno = True

    End Function

    ''' <summary>
    ''' Builds DATAVIEW_RETENCAO_ORCAMENTARIO over retention movements of the glbDtMovimento year.
    ''' It keeps cdRetencao and vlRetencao for each row.
    ''' </summary>
    Private Function fun_DATAVIEW_Retencao_Orcamentario() As Boolean

        fun_DATAVIEW_Retencao_Orcamentario = False

        ' The drop result is ignored, so a missing view does not block the create.
        glbSQL = "DROP VIEW DATAVIEW_RETENCAO_ORCAMENTARIO"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then
        End If

        glbSQL = "CREATE VIEW DATAVIEW_RETENCAO_ORCAMENTARIO AS"
        glbSQL = glbSQL & " SELECT cdUnidadeGestora, nrSequencia, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento,  cdContaContabil"
        glbSQL = glbSQL & "       , cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, cdBanco, cdAgencia, cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao"
        ' Here nrSequenciaPagamento is this row's own nrSequenciaSistema, one hop. The reversal
        ' view instead follows two hops to reach the payment.
        glbSQL = glbSQL & "       , vlRetencao, nrSequenciaSistema AS nrSequenciaPagamento, cdRetencao "
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " WHERE idEmpenho = 1"
        glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento)
        ' Movement type 445 or 472 with system history 455; the reversal view uses 446/473 with
        ' 456.
        glbSQL = glbSQL & " AND CDTIPOMOVIMENTO IN (445, 472) AND CDHISTORICOSISTEMA = 455"

        ' On failure the function exits with False, and the dropped view remains absent.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, NulosAceitos, glbPlataforma) Then Exit Function

        fun_DATAVIEW_Retencao_Orcamentario = True

    End Function

#End Region

End Module
