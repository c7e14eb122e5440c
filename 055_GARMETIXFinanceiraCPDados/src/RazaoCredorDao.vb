' Builds and runs the SQL for a creditor ledger: totals of budget commitments, carried-over
' commitments and extra-budgetary documents, plus query text for movements, bank-order summaries
' and detail, and document lists. Every query is limited by the DTO's UG list and date range, and
' by a creditor filter fragment from ObterSQLFiltroCredor. That fragment is built once with the
' literal PARTABELA in place of a table name, and is cached in the two instance fields. Each later
' call whose UG list, creditor code, type and document number match the last filter reuses it,
' swapping PARTABELA for the caller's table.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFuncoes
Imports VBLibrary

''' <summary>
''' The Dispose method below implements IDisposable.Dispose while only IRazaoCredorDao is listed, so
''' that interface must inherit IDisposable.
''' </summary>
Public Class RazaoCredorDao
    Implements IRazaoCredorDao

    ''' <summary>
    ''' Cached creditor filter, built by MontarSQLFiltroCredor with PARTABELA still in it; an empty
    ''' or whitespace value forces a rebuild on the next request.
    ''' </summary>
    Private glfSQL_FiltroCredor As String
    ''' <summary>
    ''' The filter object the cache was last handed; RecriaSQLFiltroCredor compares its fields with
    ''' the incoming filter to decide whether the cached fragment is still valid.
    ''' </summary>
    Private glfFiltroAnteriorUsado As RazaoCredorFiltroDTO

    ''' <summary>
    ''' When the creditor code's text equals this value, the plain (non-centralized) filter leaves
    ''' out the cdFornecedor condition, so only the UG list limits the rows.
    ''' </summary>
    Private Const CODIGO_TODOS_CREDORES As String = "99999"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the overridable cleanup with disposing set to True, then suppresses finalization,
        ' following the usual dispose pattern.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs a single aggregate query over budget-commitment balances and returns the loaded
    ''' container, with "Acumulado" columns summing everything up to DataFinal and "NoPeriodo"
    ''' columns summing only from DataInicial onward.
    ''' </summary>
    Public Function ObterValoresEmpenhosOrcamentarios(parFiltros As RazaoCredorFiltroDTO, parDatabaseMovto As DAODatabase) As clsContainer Implements IRazaoCredorDao.ObterValoresEmpenhosOrcamentarios
        Dim strSQL As AutoStringBuilder = ""
        Dim cMovimentacao As New clsContainer
        strSQL += "SELECT "
        strSQL += "       SUM(Empenhado) EmpenhadoAcumulado"
        strSQL += "     , SUM(EmLiquidacao) EmLiquidacaoAcumulado"
        strSQL += "     , SUM(Liquidado) LiquidadoAcumulado"
        strSQL += "     , SUM(Retido) RetidoAcumulado"
        strSQL += "     , SUM(PagoFinanceiro) PagoFinanceiroAcumulado"
        strSQL += "     , SUM(TotalPago) TotalPagoAcumulado"
        ' Derived balances are computed per row and then summed, e.g. rows with Empenhado
        ' 100/Liquidado 60 and 50/20 give SaldoLiquidarAcumulado (100-60)+(50-20) = 70.
        strSQL += "     , SUM(Empenhado-Liquidado) SaldoLiquidarAcumulado"
        strSQL += "     , SUM(Liquidado-TotalPago) SaldoPagarAcumulado"
        ' The outer WHERE already caps rows at DataFinal, so this lower bound alone makes the
        ' period window; a row dated before DataInicial adds 0 here but still counts in the
        ' Acumulado column.
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Empenhado ELSE 0 END) EmpenhadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN EmLiquidacao ELSE 0 END) EmLiquidacaoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Liquidado ELSE 0 END) LiquidadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Retido ELSE 0 END) RetidoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN PagoFinanceiro ELSE 0 END) PagoFinanceiroNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN TotalPago ELSE 0 END) TotalPagoNoPeriodo"
        ' Period balances are returned as constant zeros, so callers get these column names with
        ' no period value.
        strSQL += "     , 0 SaldoLiquidarPeriodo"
        strSQL += "     , 0 SaldoPagarPeriodo"
        strSQL += "  FROM ("
        ' Inner query turns each balance-view row into net figures (gross committed minus
        ' annulments and annulment reversals, and so on) that the outer SELECT aggregates.
        strSQL += " SELECT (Saldo.vlEmpenhadoBruto - Saldo.vlAnulado - Saldo.vlEstornoAnulado) Empenhado"
        strSQL += "      , (Saldo.vlEmliquidacaoMenosEstornoNaoLiquidado) EmLiquidacao"
        strSQL += "      , (Saldo.vlLiquidadoMenosEstorno) Liquidado"
        strSQL += "      , (Saldo.vlRetencao - Saldo.vlEstornoRetencao) Retido"
        strSQL += "      , (Saldo.vlPagoFinanceiro - Saldo.vlEstornoPagoFinanceiro) PagoFinanceiro"
        strSQL += "      , (Saldo.vlPagoMenosEstorno) TotalPago"
        strSQL += "      , Saldo.dtMovimento"
        strSQL += "  FROM DATAVIEW_SALDO_DESPESA Saldo"
        strSQL += " INNER JOIN Empenho ON (Empenho.cdUnidadeGestora = Saldo.cdUnidadeGestora AND "
        strSQL += "                        Empenho.dtAnoEmissao = Saldo.dtAnoEmissao AND"
        strSQL += "                        Empenho.nrEmpenho = Saldo.nrEmpenho)"
        ' Only an upper date bound is applied, so the accumulated totals include every movement
        ' since the start of the data.
        strSQL += $" WHERE Saldo.dtMovimento <= {parFiltros.DataFinal.ToSqlComData()}"
        ' ListaUGsTela is inserted right after IN, so it must already carry its own parentheses.
        strSQL += $"   AND Saldo.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        ' The creditor fragment gets EMPENHO as its table name, so its conditions apply to the
        ' joined commitment table.
        strSQL += ObterSQLFiltroCredor(parFiltros, "EMPENHO", parDatabaseMovto)
        strSQL += "       ) MovimentacaoCredor"
        ' Returns Nothing both when the load fails and when the container holds no row, so callers
        ' must check for Nothing before reading columns.
        If Not cMovimentacao.LoadFromSQL(CType(strSQL, String), parDatabaseMovto, 512, False) OrElse cMovimentacao.EOF Then
            Return Nothing
        End If
        Return cMovimentacao
    End Function

    ''' <summary>
    ''' Same accumulated/period pattern as the budget version, but over the carried-over commitments
    ''' balance view, separating processed and non-processed amounts.
    ''' </summary>
    Public Function ObterValoresEmpenhosRestos(parFiltros As RazaoCredorFiltroDTO, parDatabaseMovto As DAODatabase) As clsContainer Implements IRazaoCredorDao.ObterValoresEmpenhosRestos
        Dim strSQL As AutoStringBuilder = ""
        Dim cMovimentacao As New clsContainer
        strSQL += "SELECT "
        strSQL += "       SUM(InscritoNaoProcessado) InscritoNaoProcessadoAcumulado"
        strSQL += "     , SUM(InscritoProcessado) InscritoProcessadoAcumulado"
        strSQL += "     , SUM(EmLiquidacao) EmLiquidacaoAcumulado"
        strSQL += "     , SUM(Liquidado) LiquidadoAcumulado"
        strSQL += "     , SUM(Retido) RetidoAcumulado"
        strSQL += "     , SUM(PagoNaoProcessado) PagoNaoProcessadoAcumulado"
        strSQL += "     , SUM(PagoProcessado) PagoProcessadoAcumulado"
        strSQL += "     , SUM(TotalPago) TotalPagoAcumulado"
        strSQL += "     , SUM(CanceladoNaoProcessado) CanceladoNaoProcessadoAcumulado"
        strSQL += "     , SUM(CanceladoProcessado) CanceladoProcessadoAcumulado"
        strSQL += "     , SUM(TotalCancelado) TotalCanceladoAcumulado"
        ' Balance to settle = inscribed non-processed minus settled minus cancelled non-processed;
        ' e.g. 500 - 300 - 50 gives 150.
        strSQL += "     , SUM(InscritoNaoProcessado - Liquidado - CanceladoNaoProcessado) SaldoLiquidarAcumulado"
        strSQL += "     , SUM(Liquidado - PagoNaoProcessado - Retido) SaldoPagarNaoProcessadoAcumulado"
        strSQL += "     , SUM(InscritoProcessado - PagoProcessado - CanceladoProcessado) SaldoPagarProcessadoAcumulado"
        ' Total to pay combines both kinds: settled plus inscribed processed, minus everything
        ' paid and processed cancellations; e.g. 300 + 200 - 350 - 20 = 130.
        strSQL += "     , SUM(Liquidado + InscritoProcessado - TotalPago - CanceladoProcessado) SaldoPagarAcumulado"
        ' Inscription happens outside the period window, so both inscription "NoPeriodo" columns
        ' are fixed at zero, as are the four balance columns further down.
        strSQL += "     , 0 InscritoNaoProcessadoNoPeriodo"
        strSQL += "     , 0 InscritoProcessadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN EmLiquidacao ELSE 0 END) EmLiquidacaoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Liquidado ELSE 0 END) LiquidadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Retido ELSE 0 END) RetidoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN PagoNaoProcessado ELSE 0 END) PagoNaoProcessadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN PagoProcessado ELSE 0 END) PagoProcessadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN TotalPago ELSE 0 END) TotalPagoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN CanceladoNaoProcessado ELSE 0 END) CanceladoNaoProcessadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN CanceladoProcessado ELSE 0 END) CanceladoProcessadoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN TotalCancelado ELSE 0 END) TotalCanceladoNoPeriodo"
        strSQL += "     , 0 SaldoLiquidarNoPeriodo"
        strSQL += "     , 0 SaldoPagarNaoProcessadoNoPeriodo"
        strSQL += "     , 0 SaldoPagarProcessadoNoPeriodo"
        strSQL += "     , 0 SaldoPagarNoPeriodo"
        strSQL += "  FROM ("
        strSQL += " SELECT (Saldo.vlInscritoNaoProcessadoExercicio + Saldo.vlInscritoNaoProcessadoExercicioAnterior) InscritoNaoProcessado"
        strSQL += "      , (Saldo.vlInscritoProcessadoExercicio + Saldo.vlInscritoProcessadoExercicioAnterior) InscritoProcessado"
        strSQL += "      , (Saldo.vlEmliquidacaoMenosEstornoNaoLiquidado) EmLiquidacao"
        strSQL += "      , (Saldo.vlLiquidadoMenosEstornoExercicio) Liquidado"
        ' Retentions and the three cancellation figures count only for rows whose movement year
        ' equals the current fiscal year (ParametrosSistema.Exercicio); rows from other years add
        ' 0.
        strSQL += $"     , (CASE WHEN dtAnoMovimento = {ParametrosSistema.Exercicio} THEN Saldo.vlRetencaoMenosEstorno ELSE 0 END) Retido"
        strSQL += "      , (Saldo.vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio) PagoNaoProcessado"
        strSQL += "      , (Saldo.vlPagoProcessadoMenosEstornoExercicio) PagoProcessado"
        strSQL += "      , (Saldo.vlPagoPosicaoEmpenho) TotalPago"
        strSQL += $"     , (CASE WHEN dtAnoMovimento = {ParametrosSistema.Exercicio} THEN Saldo.vlCancelamentoNaoProcessadoMenosEstorno ELSE 0 END) CanceladoNaoProcessado"
        strSQL += $"     , (CASE WHEN dtAnoMovimento = {ParametrosSistema.Exercicio} THEN Saldo.vlCancelamentoProcessadoMenosEstorno ELSE 0 END) CanceladoProcessado"
        strSQL += $"     , (CASE WHEN dtAnoMovimento = {ParametrosSistema.Exercicio} THEN Saldo.vlCancelamentoRestosMenosEstorno ELSE 0 END) TotalCancelado"
        strSQL += "      , Saldo.dtMovimento"
        strSQL += "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS Saldo"
        strSQL += " INNER JOIN Empenho ON (Empenho.cdUnidadeGestora = Saldo.cdUnidadeGestora AND "
        strSQL += "                        Empenho.dtAnoEmissao = Saldo.dtAnoEmissao AND"
        strSQL += "                        Empenho.nrEmpenho = Saldo.nrEmpenho)"
        strSQL += $" WHERE Saldo.dtMovimento <= {parFiltros.DataFinal.ToSqlComData()}"
        strSQL += $"   AND Saldo.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        strSQL += ObterSQLFiltroCredor(parFiltros, "EMPENHO", parDatabaseMovto)
        strSQL += "       ) MovimentacaoCredor"
        ' Same Nothing-on-failure-or-empty contract as the budget query.
        If Not cMovimentacao.LoadFromSQL(CType(strSQL, String), parDatabaseMovto, 512, False) OrElse cMovimentacao.EOF Then
            Return Nothing
        End If
        Return cMovimentacao
    End Function

    ''' <summary>
    ''' Aggregates extra-budgetary documents the same way, splitting emitted value by emission year
    ''' instead of by processed status.
    ''' </summary>
    Public Function ObterValoresDocumentosExtras(parFiltros As RazaoCredorFiltroDTO, parDatabaseMovto As DAODatabase) As clsContainer Implements IRazaoCredorDao.ObterValoresDocumentosExtras
        Dim strSQL As AutoStringBuilder = ""
        Dim cMovimentacao As New clsContainer
        strSQL += "SELECT "
        strSQL += "       SUM(EmitidoExercicio) EmitidoExercicioAcumulado"
        strSQL += "     , SUM(EmitidoAnterior) EmitidoAnteriorAcumulado"
        ' Emission total and SaldoPagarAcumulado are built from the two emission columns, so every
        ' issued value lands in exactly one of them: the current year or an earlier one.
        strSQL += "     , SUM(EmitidoExercicio + EmitidoAnterior) TotalEmitidoAcumulado"
        strSQL += "     , SUM(Anulado) AnuladoAcumulado"
        strSQL += "     , SUM(Retido) RetidoAcumulado"
        strSQL += "     , SUM(PagoFinanceiro) PagoFinanceiroAcumulado"
        strSQL += "     , SUM(TotalPago) TotalPagoAcumulado"
        strSQL += "     , SUM(EmitidoExercicio + EmitidoAnterior - Anulado - TotalPago) SaldoPagarAcumulado"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN EmitidoExercicio ELSE 0 END) EmitidoExercicioNoPeriodo"
        ' Only current-year emission is measured in the period; the previous-year and total
        ' emission period columns are constant zeros.
        strSQL += "    , 0 EmitidoAnteriorNoPeriodo"
        strSQL += "    , 0 TotalEmitidoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Anulado ELSE 0 END) AnuladoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN Retido ELSE 0 END) RetidoNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN PagoFinanceiro ELSE 0 END) PagoFinanceiroNoPeriodo"
        strSQL += $"    , SUM(CASE WHEN dtMovimento >= {parFiltros.DataInicial.ToSqlComData()} THEN TotalPago ELSE 0 END) TotalPagoNoPeriodo"
        strSQL += "    , 0 SaldoPagarNoPeriodo"
        strSQL += "  FROM ("
        ' A document issued in the current fiscal year fills EmitidoExercicio; one from an earlier
        ' year fills EmitidoAnterior; a later year would fill neither.
        strSQL += $"SELECT (CASE WHEN Saldo.dtAnoEmissao = {ParametrosSistema.Exercicio} THEN vlEmpenhadoBruto ELSE 0 END) EmitidoExercicio"
        strSQL += $"     , (CASE WHEN Saldo.dtAnoEmissao < {ParametrosSistema.Exercicio} THEN vlEmpenhadoBruto ELSE 0 END) EmitidoAnterior"
        strSQL += "      , (Saldo.vlAnulado) Anulado"
        strSQL += "      , (Saldo.vlRetencaoMenosEstorno) Retido"
        strSQL += "      , (Saldo.vlPagoMenosEstornoFinanceiro) PagoFinanceiro"
        strSQL += "      , (Saldo.vlPagoMenosEstorno) TotalPago"
        strSQL += "      , Saldo.dtMovimento"
        strSQL += "  FROM DATAVIEW_SALDO_DOCUMENTO_EXTRA Saldo"
        ' EMPENHOEXTRA is aliased as EMPENHO so the same creditor fragment, with PARTABELA
        ' replaced by EMPENHO, matches this table.
        strSQL += " INNER JOIN EMPENHOEXTRA EMPENHO ON (EMPENHO.cdUnidadeGestora = Saldo.cdUnidadeGestora"
        strSQL += "                                 AND EMPENHO.dtAnoEmissao = Saldo.dtAnoEmissao"
        strSQL += "                                 AND EMPENHO.nrEmpenho = Saldo.nrEmpenho)"
        strSQL += $" WHERE Saldo.dtMovimento <= {parFiltros.DataFinal.ToSqlComData()}"
        strSQL += $"   AND Saldo.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        strSQL += ObterSQLFiltroCredor(parFiltros, "EMPENHO", parDatabaseMovto)
        strSQL += "       ) MovimentacaoCredor"
        If Not cMovimentacao.LoadFromSQL(CType(strSQL, String), parDatabaseMovto, 512, False) OrElse cMovimentacao.EOF Then
            Return Nothing
        End If
        Return cMovimentacao
    End Function

    ''' <summary>
    ''' Only builds and returns the movement-listing SQL; nothing is executed here, although
    ''' building the creditor filter may run lookup queries the first time.
    ''' </summary>
    Public Function ObterSQLMovimentacao(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String Implements IRazaoCredorDao.ObterSQLMovimentacao
        Dim sql As String = ""
        sql += "SELECT nrSequencia, DtMovimento, DsHistoricoTela, DsComplHistorico, dtDocumento,"
        sql += " idDocumentoPagto, nrDocumentoPagto, CdFornecedor, cdReceita, QueryMovimento.cdUnidadeGestora,"
        ' cdContra takes the first match: a receita code for types 472, 473, 453 and 454 when one
        ' exists, else the counterpart for 453/454, else the ledger account, else the receita,
        ' else the despesa; e.g. type 453 with cdReceita 0 yields CdContrapartida.
        sql += " CASE WHEN (cdTipoMovimento IN (472,473,453,454) And cdReceita > 0) THEN cdReceita"
        sql += "      WHEN (cdTipoMovimento = 453 Or cdTipoMovimento = 454) THEN CdContrapartida"
        sql += "      WHEN (CdContaContabil > 0) THEN CdContaContabil"
        sql += "      WHEN (cdReceita > 0)   THEN cdReceita"
        sql += "      ELSE cdDespesa END cdContra, "
        sql += "     CdDespesa, CdContaContabil AS CtaContabil, idEmpenho, "
        sql += "     (CAST(dtAnoEmissao as CHAR(4)) + '/' + nrEmpenho) nrEmpenhoTela, nrEmpenho, dtAnoEmissao, "
        sql += "      CASE WHEN nrSequenciaSubEmpenho = 0 THEN '' "
        sql += "           ELSE FORMAT(nrSequenciaSubEmpenho, '0000') end nrSequenciaSubEmpenho, "
        ' Types 445, 451, 453 and 472 are sign-flipped here, while the WHERE keeps only positive
        ' vlMovimento, so those rows always come out negative.
        sql += "     CASE WHEN cdTipoMovimento in (445,451,453,472) THEN vlMovimento * -1"
        sql += "          ELSE vlMovimento END ValorMovimento,"
        sql += " cdTipoMovimento as Tipo, idEmpenho, nrArtigoCaixa,"
        ' idEmpenho 2 is labelled Extra; otherwise an emission year before the fiscal year is
        ' Restos and the rest Orç, the same rule ObterSQLDocumentos uses.
        sql += $" iif(idEmpenho = 2, 'Extra', iif(dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos', 'Orç')) as idTipo"
        sql += "      , QueryMovimento.cdHistoricoSistema"
        sql += "      , QueryHistoricoPadrao.dsHistoricoRelato"
        sql += "      , QueryMovimento.nrSequenciaSubEmpenho nrSequenciaSubEmpenhoNumerico"
        sql += "      , QueryMovimento.cdDespesaSecundaria"
        sql += "      , QueryMovimento.cdRetencao"
        sql += "      , QueryMovimento.idBcteFinanceiro"
        sql += "      , QueryMovimento.nrSequenciaSistema"
        ' Extra documents and current-year commitments get 0; others look up
        ' idNaturezaDespesaRestos from the matching commitment by number, year and UG.
        sql += $"     , IIF(IdEmpenho = 2 OR QueryMovimento.dtAnoEmissao = {ParametrosSistema.Exercicio}, 0,"
        sql += "           (SELECT idNaturezaDespesaRestos FROM EMPENHO "
        sql += "             WHERE EMPENHO.nrEmpenho = QueryMovimento.nrEmpenho "
        sql += "               AND EMPENHO.dtAnoEmissao = QueryMovimento.dtAnoEmissao "
        sql += "               AND EMPENHO.cdUnidadeGestora = QueryMovimento.cdUnidadeGestora)) idNaturezaDespesaRestos"
        ' Comma join of the two queries; the history condition added below is what pairs their
        ' rows.
        sql += " FROM QueryMovimento, QueryHistoricoPadrao"
        ' The 1 = 1 lets every later fragment, including the creditor filter, begin with AND.
        sql += " WHERE 1 = 1"
        sql += ObterSQLFiltroCredor(parFiltros, "QueryMovimento", parDataBaseMovto)
        ' History text is taken from the standard history code when it is 576/577 and the system
        ' history is 536/537; in every other case the system history code is the key.
        sql += " AND queryhistoricopadrao.cdhistoricopadrao = "
        sql += "    CASE WHEN querymovimento.cdhistoricopadrao IN (576,577) AND querymovimento.cdhistoricosistema IN (536,537)"
        sql += "         THEN querymovimento.cdhistoricopadrao"
        sql += "         ELSE querymovimento.cdhistoricosistema END"
        ' Movement types are whitelisted: 430–432, 433 only in the fiscal year or with system
        ' history 576, 434–454, a fixed set of others, and 464 under the listed history and
        ' no-subcommitment conditions; the line after then removes 460–467.
        sql += " AND (cdTipoMovimento Between 430 AND 432"
        sql += $" OR (cdTipoMovimento = 433 AND dtAnoEmissao = {ParametrosSistema.Exercicio})"
        sql += " OR (cdTipoMovimento = 433 AND cdHistoricoSistema = 576)"
        sql += " OR cdTipoMovimento Between 434 AND 454"
        sql += " OR cdTipoMovimento IN (472,473,814,815,836,837)"
        sql += " OR (cdTipoMovimento = 464 AND (cdHistoricoSistema <> 456 AND cdHistoricoSistema <> 536"
        sql += " AND cdHistoricoSistema <> 454 AND cdHistoricoSistema <> 537"
        sql += " AND NOT cdHistoricoSistema BETWEEN 800 AND 805 AND cdHistoricoSistema <> 510"
        sql += " AND cdHistoricoSistema <> 511 "
        sql += " AND cdHistoricoSistema <> 513 AND cdHistoricoSistema <> 576"
        sql += " AND cdHistoricoSistema <> 577 AND cdHistoricoSistema <> 464)"
        sql += " AND nrSequenciaSubEmpenho = 0))"

        sql += " AND NOT (cdTipoMovimento Between 460 and 467)"

        sql += $" AND QueryMovimento.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        ' Unlike the aggregate queries, the movement list uses both date bounds on dtMovimento.
        sql += MontarFiltroData(parFiltros, "dtMovimento")
        sql += " AND vlMovimento > 0"
        ' Chronological order with nrSequencia breaking ties within the same day.
        sql += " ORDER BY DtMovimento,nrSequencia"

        Return sql
    End Function

    ''' <summary>Retonra SQL com Total de Empenhos</summary>
    Function ObterSQLResumoOrdemBancaria(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String Implements IRazaoCredorDao.ObterSQLResumoOrdemBancaria
        Dim sql As String = ""

        sql += "SELECT COALESCE(SUM(vlEmitidasAcumulado), 0) as vlEmitidasAcumulado"
        sql += "    , COALESCE(SUM(vlPendentesAcumulado), 0) as vlPendentesAcumulado"
        sql += "    , COALESCE(SUM(vlRejeitadoAcumulado), 0) as vlRejeitadoAcumulado"
        sql += "    , COALESCE(SUM(vlPagoAcumulado), 0) vlPagoAcumulado"
        sql += "    , COALESCE(SUM(vlEmitidasNoPeriodo), 0) as vlEmitidasNoPeriodo"
        sql += "    , COALESCE(SUM(vlPendentesNoPeriodo), 0) as vlPendentesNoPeriodo"
        sql += "    , COALESCE(SUM(vlRejeitadoNoPeriodo), 0) as vlRejeitadoNoPeriodo"
        sql += "    , COALESCE(SUM(vlPagoNoPeriodo), 0) vlPagoNoPeriodo"
        sql += " FROM "
        ' Status buckets: 0 counts only when idPago is 'N', 1, 2 and 3 each have their own column,
        ' and any other status, such as 4, falls into none of them.
        sql += "(SELECT CASE WHEN idStatusOBE = 0 AND idPago = 'N' THEN vlEmpenho ELSE 0 END vlEmitidasAcumulado"
        sql += "      , CASE WHEN idStatusOBE = 1 THEN vlEmpenho ELSE 0 END vlPendentesAcumulado"
        sql += "      , CASE WHEN idStatusOBE = 2 THEN vlEmpenho ELSE 0 END vlPagoAcumulado"
        sql += "      , CASE WHEN idStatusOBE = 3 THEN vlEmpenho ELSE 0 END vlRejeitadoAcumulado"
        ' Period columns repeat the status test with a lower bound on the cheque issue date; the
        ' outer WHERE supplies the upper bound.
        sql += $"     , CASE WHEN ChequeBordero.dtEmissaoCheque >= {parFiltros.DataInicial.ToSqlComData()} AND idStatusOBE = 0 AND idPago = 'N' THEN vlEmpenho ELSE 0 END vlEmitidasNoPeriodo"
        sql += $"     , CASE WHEN ChequeBordero.dtEmissaoCheque >= {parFiltros.DataInicial.ToSqlComData()} AND idStatusOBE = 1 THEN vlEmpenho ELSE 0 END vlPendentesNoPeriodo"
        sql += $"     , CASE WHEN ChequeBordero.dtEmissaoCheque >= {parFiltros.DataInicial.ToSqlComData()} AND idStatusOBE = 2 THEN vlEmpenho ELSE 0 END vlPagoNoPeriodo"
        sql += $"     , CASE WHEN ChequeBordero.dtEmissaoCheque >= {parFiltros.DataInicial.ToSqlComData()} AND idStatusOBE = 3 THEN vlEmpenho ELSE 0 END vlRejeitadoNoPeriodo"
        sql += " FROM ChequeBordero, ItensChequeBordero"
        sql += " WHERE ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
        sql += " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
        sql += " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
        sql += " AND ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
        ' Only payment documents of type 2 are included, in both this summary and the detail
        ' query.
        sql += " AND ChequeBordero.idDocumentoPagto = 2"
        ' The creditor fragment targets ItensChequeBordero, so cdFornecedor and cdUnidadeGestora
        ' are read from the item rows.
        sql += ObterSQLFiltroCredor(parFiltros, "ItensChequeBordero", parDataBaseMovto)
        sql += $" AND ItensChequeBordero.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        sql += $" AND ChequeBordero.dtEmissaoCheque <= {parFiltros.DataFinal.ToSqlComData()}"
        sql += ") X"

        Return sql
    End Function

    ''' <summary>Retorna SQL com detalhamento dos documentos de empenho</summary>
    ''' <remarks>Utiliza função MontarFiltroData para montar os filtros</remarks>
    Function ObterSQLMovimentacaoOrdemBancaria(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String Implements IRazaoCredorDao.ObterSQLMovimentacaoOrdemBancaria
        Dim sql As String = ""

        sql += "SELECT cdUnidadeGestora, nrLancamento, nrDocumentoPagto, dtEmissaoCheque, idTipo, dtAnoEmissao, nrEmpenho, "
        sql += "      CASE WHEN nrSequenciaSubEmpenho = 0 THEN '' "
        sql += "           ELSE FORMAT(nrSequenciaSubEmpenho, '0000') end nrSequenciaSubEmpenho, vlEmpenho, cdContaContabil,"
        sql += " CASE idStatusOBE"
        sql += "      WHEN 0 THEN 'Emitida'"
        sql += "      WHEN 1 THEN 'Gerada'"
        sql += "      WHEN 2 THEN 'Paga'"
        sql += "      WHEN 3 THEN 'Rejeitada'"
        sql += "      WHEN 4 THEN 'Cancelada'"
        sql += "      ELSE '' END idStatusOBE"
        sql += "  FROM ("
        sql += "SELECT ItensChequeBordero.cdUnidadeGestora, ItensChequeBordero.nrDocumentoPagto, ChequeBordero.dtEmissaoCheque, ItensChequeBordero.vlEmpenho, "
        ' idPagtoEmpenho 3 is checked first and labelled Transf., ahead of the Extra/Restos/Orç
        ' rule used in the movement query.
        sql += $" iif(idPagtoEmpenho = 3, 'Transf.', iif(idEmpenho = 2, 'Extra', iif(dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos', 'Orç'))) as idTipo,"
        sql += " dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho,"
        sql += " idStatusOBE, "
        sql += " ItensChequeBordero.nrSequenciaSistema AS nrLancamento, ItensChequeBordero.cdContaContabil"
        sql += " FROM ChequeBordero, ItensChequeBordero"
        sql += " WHERE ChequeBordero.idDocumentoPagto = ItensChequeBordero.idDocumentoPagto"
        sql += " AND ChequeBordero.nrDocumentoPagto = ItensChequeBordero.nrDocumentoPagto"
        sql += " AND ChequeBordero.cdContaContabil = ItensChequeBordero.cdContaContabil"
        sql += " AND ChequeBordero.cdUnidadeGestora = ItensChequeBordero.cdUnidadeGestora"
        sql += " AND ChequeBordero.idDocumentoPagto = 2"
        sql += ObterSQLFiltroCredor(parFiltros, "ItensChequeBordero", parDataBaseMovto)
        sql += $" AND ItensChequeBordero.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"
        sql += " ) X "
        sql += " WHERE 1 = 1"
        ' The date filter sits outside the derived table X, where dtEmissaoCheque is exposed
        ' unqualified; WHERE 1 = 1 again allows the leading AND.
        sql += MontarFiltroData(parFiltros, "dtEmissaoCheque")
        sql += " ORDER BY dtEmissaoCheque, cdContaContabil, nrDocumentoPagto, nrLancamento"

        Return sql
    End Function

    ''' <summary>
    ''' Returns " AND &lt;field&gt; BETWEEN &lt;start&gt; AND &lt;end&gt;", inclusive on both ends,
    ''' with the dates formatted by ToSqlComData.
    ''' </summary>
    Private Function MontarFiltroData(parFiltros As RazaoCredorFiltroDTO, parNomeCampo As String) As String
        Dim sqlPeriodo As String
        sqlPeriodo = $" AND {parNomeCampo} BETWEEN {parFiltros.DataInicial.ToSqlComData()} AND {parFiltros.DataFinal.ToSqlComData()}"
        Return sqlPeriodo
    End Function

    ''' <summary>
    ''' Like the two-argument form, but also accepts any row whose year column is before the fiscal
    ''' year, whatever its date; with fiscal year E, a document from year E-1 is listed even when
    ''' issued outside the period.
    ''' </summary>
    Private Function MontarFiltroData(parFiltros As RazaoCredorFiltroDTO, parNomeCampo As String, parNomeCampoAnoEmissao As String) As String
        Dim sqlPeriodo As String
        sqlPeriodo = "  AND (" & $"     ({parNomeCampo} BETWEEN {parFiltros.DataInicial.ToSqlComData()} And {parFiltros.DataFinal.ToSqlComData()})"
        sqlPeriodo = sqlPeriodo & $"  Or ({parNomeCampoAnoEmissao} < {ParametrosSistema.Exercicio})"
        sqlPeriodo = sqlPeriodo & "     ) "
        Return sqlPeriodo
    End Function

    ''' <summary>
    ''' True when the cache is empty, nothing was cached before, or any of the four fields that
    ''' shape the filter differs from the last filter used.
    ''' </summary>
    Private Function RecriaSQLFiltroCredor(parfiltros As RazaoCredorFiltroDTO) As Boolean
        Return String.IsNullOrWhiteSpace(glfSQL_FiltroCredor) OrElse
                glfFiltroAnteriorUsado Is Nothing OrElse
                parfiltros.ListaUGsTela <> glfFiltroAnteriorUsado.ListaUGsTela OrElse
                parfiltros.CodigoCredor <> glfFiltroAnteriorUsado.CodigoCredor OrElse
                parfiltros.TipoCredor <> glfFiltroAnteriorUsado.TipoCredor OrElse
                parfiltros.NumeroDocumento <> glfFiltroAnteriorUsado.NumeroDocumento
    End Function

    ''' <summary>
    ''' Returns the UGs from the given parenthesized list whose idFormaContabilizacao is 1, as a
    ''' bare comma-separated list such as "3,7" with no parentheses, ready to drop into IN (...).
    ''' </summary>
    Private Function ObterListaUGsCentralizadas(parListaUGs As String, parDataBaseMovto As DAODatabase) As String
        Dim rsUGs As DAORecordset = Nothing
        Dim lstUGsCentralizadas As AutoStringBuilder

        Try
            ' On query failure an empty string is returned; the Finally block still runs.
            If Not supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora" & " WHERE idFormaContabilizacao = " & 1 & $"  AND cdUnidadeGestora in {parListaUGs}" &
            " ORDER BY cdUnidadeGestora", 0, parDataBaseMovto, rsUGs) Then Return ""

            lstUGsCentralizadas = ""
            Do While Not rsUGs.EOF
                ' A comma is added before every code except the first, e.g. codes 3 then 7 build
                ' "3" and then "3,7".
                If Not String.IsNullOrWhiteSpace(CType(lstUGsCentralizadas, String)) Then
                    lstUGsCentralizadas += ","
                End If
                lstUGsCentralizadas += rsUGs("cdUnidadeGestora").Value.ToString
                rsUGs.MoveNext()
            Loop

            Return CType(lstUGsCentralizadas, String)
        Finally
            ' The recordset is closed even when reading a value throws.
            If rsUGs IsNot Nothing Then
                rsUGs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the creditor conditions with PARTABELA standing in for the table name; the result is
    ''' cached by ObterSQLFiltroCredor.
    ''' </summary>
    Private Function MontarSQLFiltroCredor(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String
        Dim strFiltro As AutoStringBuilder = ""
        Dim sqlDados As AutoStringBuilder

        Dim achouUGCentralizadora As Boolean = False
        Dim rsCredor As DAORecordset = Nothing

        ' Without the centralized/decentralized option the filter is just the creditor code
        ' (unless it is the all-creditors value) plus the UG list.
        If Not parFiltros.SelecionouUGCentralizadaDescentralizada Then

            If parFiltros.CodigoCredor.ToString <> CODIGO_TODOS_CREDORES Then
                strFiltro = $" AND PARTABELA.cdFornecedor = {parFiltros.CodigoCredor}"
            End If
            strFiltro = strFiltro & $" AND PARTABELA.cdUnidadeGestora IN {parFiltros.ListaUGsTela}"

        Else
            ' With the option, every supplier record sharing the creditor's type and document
            ' number is fetched, along with the UG's accounting form.
            sqlDados = "SELECT Fornecedor.cdUnidadeGestora, Fornecedor.cdFornecedor, UG.idFormaContabilizacao"
            sqlDados += "  FROM QueryFornecedor Fornecedor"
            sqlDados += " INNER JOIN UnidadeGestora UG ON (UG.cdUnidadeGestora = Fornecedor.cdUnidadeGestora)"
            sqlDados += $" WHERE idTipoFornecedor = {parFiltros.TipoCredor}"
            ' CDec throws if NumeroDocumento cannot be converted to a number, so this branch needs
            ' a numeric document.
            sqlDados += $"   AND nrCGCCPF = {CDec(parFiltros.NumeroDocumento).ToSqlComDecimal}"
            sqlDados += " ORDER BY UG.idFormaContabilizacao"

            ' If the lookup fails, an empty fragment is returned, and it is cached like any other
            ' result.
            If Not supConsultaSQL(CType(sqlDados, String), 0, parDataBaseMovto, rsCredor) Then Return ""

            strFiltro = " AND ( "
            Do While Not rsCredor.EOF
                ' The first record, at position 0, gets no OR, so two records give " AND ( (A) OR
                ' (B))".
                If rsCredor.AbsolutePosition > 0 Then
                    strFiltro = strFiltro & " OR "
                End If

                ' For a UG with accounting form 1, XXXXXX holds the place of the UG list, which is
                ' filled after the loop.
                If CInt(rsCredor("idFormaContabilizacao").Value) = 1 Then
                    achouUGCentralizadora = True
                    strFiltro = strFiltro & $"(PARTABELA.cdUnidadeGestora IN (XXXXXX) AND PARTABELA.cdFornecedor = {CInt(rsCredor("cdFornecedor").Value)})"
                Else
                    strFiltro = strFiltro & $"(PARTABELA.cdUnidadeGestora = {CInt(rsCredor("cdUnidadeGestora").Value)} AND PARTABELA.cdFornecedor = {CInt(rsCredor("cdFornecedor").Value)})"
                End If
                rsCredor.MoveNext()
            Loop
            rsCredor.Close()

            ' Closes the parenthesis opened before the loop so the OR chain stays one AND
            ' condition.
            strFiltro = strFiltro & ")"

            ' Every XXXXXX is replaced by the same list, made of the screen's UGs that have form
            ' 1; e.g. "3,7" turns "IN (XXXXXX)" into "IN (3,7)".
            If achouUGCentralizadora Then   ' Caso haja uma UG Cadastrada como Central do Credor buscar todas as UGs Descentralizadas.
                sqlDados = ObterListaUGsCentralizadas(parFiltros.ListaUGsTela, parDataBaseMovto)
                strFiltro = strFiltro.ToString.Replace("XXXXXX", CType(sqlDados, String))
            End If
        End If

        Return CType(strFiltro, String)
    End Function

    ''' <summary>
    ''' Entry point for the creditor filter: the fragment is rebuilt only when RecriaSQLFiltroCredor
    ''' says so, then returned with PARTABELA replaced by the given table name.
    ''' </summary>
    Public Function ObterSQLFiltroCredor(parFiltros As RazaoCredorFiltroDTO, parNomeTabela As String, parDatabaseMovto As DAODatabase) As String Implements IRazaoCredorDao.ObterSQLFiltroCredor
        If RecriaSQLFiltroCredor(parFiltros) Then
            glfSQL_FiltroCredor = MontarSQLFiltroCredor(parFiltros, parDatabaseMovto)
        End If
        ' Stored after every call, so the next comparison is made against the filter object most
        ' recently passed in.
        glfFiltroAnteriorUsado = parFiltros
        ' Each replacement works on a new string, so the cached fragment keeps PARTABELA for later
        ' callers.
        Return glfSQL_FiltroCredor.ToString.Replace("PARTABELA", parNomeTabela)
    End Function

    ''' <summary>
    ''' Builds a three-part UNION of commitments (subcommitment 0), extra documents and
    ''' subcommitments, each totalled per document, tagged Orç/Restos/Extra and idEmpenho 1 or 2.
    ''' </summary>
    Public Function ObterSQLDocumentos(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String Implements IRazaoCredorDao.ObterSQLDocumentos
        Dim strSQL As String
        strSQL = ""
        ' Commitment rows use the date-or-earlier-year filter, so commitments from earlier years
        ' appear regardless of their emission date, and HAVING drops those whose committed minus
        ' annulled total is not positive.
        strSQL = strSQL + $"Select iif(Empenho.dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos','Orç') as Tipo, " +
            "Empenho.dtEmissaoEmpenho , Empenho.dtAnoEmissao, Empenho.cdUnidadeGestora, " +
            "Empenho.NrEmpenho ,0 as NrSequenciaSubempenho, Sum(VlEmpenhado) as SomaEmpenhado, Sum(vlAnulado) as vlAnulado, Sum(vlLiquidado) as vlLiquidado, " +
            "Sum(VlPago) As SomaPago, Sum(vlLiquidado) - Sum(VlPago) As VlAPagar, " +
            "1 As idEmpenho " +
            "FROM Empenho, ValoresEmpenho " +
            "WHERE 1 = 1" +
            ObterSQLFiltroCredor(parFiltros, "Empenho", parDataBaseMovto) +
            MontarFiltroData(parFiltros, "Empenho.dtEmissaoEmpenho", "Empenho.dtAnoEmissao") +
            "And Empenho.DtAnoEmissao = ValoresEmpenho.DtAnoEmissao " +
            "And Empenho.NrEmpenho = ValoresEmpenho.NrEmpenho " +
            "And ValoresEmpenho.nrSequenciaSubempenho = 0 " +
            "And (VlEmpenhado > 0 Or VlAnulado > 0 Or VlPago > 0) " +
            "And Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora " +
            "And Empenho.cdUnidadeGestora In " + parFiltros.ListaUGsTela +
            $" GROUP BY iif(Empenho.dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos','Orç'), " +
            "Empenho.DtEmissaoEmpenho,Empenho.DtAnoEmissao, Empenho.cdUnidadeGestora," +
            "Empenho.NrEmpenho " +
            "having sum(vlEmpenhado - vlanulado) > 0 "

        ' UNION, not UNION ALL, so identical rows from the parts are collapsed; the extra part has
        ' no HAVING and computes VlAPagar as empenhado minus anulado minus pago, while the
        ' subcommitment part uses liquidado minus pago and filters the creditor on Empenho.
        strSQL = strSQL +
            "UNION " +
            " SELECT 'Extra' as Tipo, EmpenhoExtra.DtEmissaoEmpenho, " +
            "EmpenhoExtra.DtAnoEmissao, EmpenhoExtra.cdUnidadeGestora, " +
            "EmpenhoExtra.NrEmpenho , 0 as NrSequenciaSubempenho, Sum(VlEmpenhado) as SomaEmpenhado, Sum(vlAnulado) as vlAnulado, 0 as vlLiquidado, " +
            "Sum(VlPago) as SomaPago, Sum(VlEmpenhado) - Sum(VlAnulado) - Sum(VlPago) as VlAPagar, " +
            "2 as idEmpenho " +
            "FROM EmpenhoExtra, ValoresEmpenhoExtra " +
            "WHERE 1 = 1 " +
            ObterSQLFiltroCredor(parFiltros, "EmpenhoExtra", parDataBaseMovto) +
            MontarFiltroData(parFiltros, "EmpenhoExtra.dtEmissaoEmpenho", "EmpenhoExtra.dtAnoEmissao") +
            "And EmpenhoExtra.DtAnoEmissao = ValoresEmpenhoExtra.DtAnoEmissao " +
            "And EmpenhoExtra.NrEmpenho = ValoresEmpenhoExtra.NrEmpenho " +
            "And (VlEmpenhado > 0 Or VlAnulado > 0 Or VlPago > 0) " +
            "AND EmpenhoExtra.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora " +
            $"AND EmpenhoExtra.cdUnidadeGestora IN {parFiltros.ListaUGsTela}" +
            "GROUP BY EmpenhoExtra.DtEmissaoEmpenho, " +
            "EmpenhoExtra.DtAnoEmissao,EmpenhoExtra.NrEmpenho, EmpenhoExtra.cdUnidadeGestora " +
            $"UNION SELECT iif(Empenho.dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos','Orç') as Tipo, Subempenho.DtEmissaoSubempenho, " +
            "Subempenho.DtAnoEmissao, SubEmpenho.cdUnidadeGestora," +
            "Subempenho.NrEmpenho , Subempenho.NrSequenciaSubempenho, Sum(VlEmpenhado) as SomaEmpenhado, Sum(vlAnulado) as vlAnulado, sum(vlLiquidado) as vlLiquidado, " +
            "Sum(VlPago) as SomaPago, Sum(vlLiquidado) - Sum(VlPago) as VlAPagar, " +
            "1 as idEmpenho " +
            "FROM Subempenho, Empenho, ValoresEmpenho " +
            "WHERE 1 = 1 " +
            ObterSQLFiltroCredor(parFiltros, "Empenho", parDataBaseMovto) +
            MontarFiltroData(parFiltros, "SubEmpenho.DtEmissaoSubempenho", "Subempenho.dtAnoEmissao") +
            "And Subempenho.DtAnoEmissao = ValoresEmpenho.DtAnoEmissao " +
            "And Subempenho.NrEmpenho = ValoresEmpenho.NrEmpenho " +
            "And Subempenho.NrSequenciaSubempenho = ValoresEmpenho.NrSequenciaSubempenho " +
            "And Subempenho.DtAnoEmissao = Empenho.DtAnoEmissao " +
            "And Subempenho.NrEmpenho = Empenho.NrEmpenho " +
            "And (VlEmpenhado > 0 Or VlAnulado > 0 Or VlPago > 0) " +
            "And Subempenho.cdUnidadeGestora = Empenho.cdUnidadeGestora " +
            "And Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora " +
            $"And SubEmpenho.cdUnidadeGestora IN {parFiltros.ListaUGsTela}" +
            $"GROUP BY iif(Empenho.dtAnoEmissao < {ParametrosSistema.Exercicio}, 'Restos','Orç'), Subempenho.DtEmissaoSubempenho, " +
            "Subempenho.DtAnoEmissao,Subempenho.NrEmpenho,Subempenho.NrSequenciaSubempenho, SubEmpenho.cdUnidadeGestora " +
            "having sum(vlEmpenhado - vlanulado) > 0 "

        Return strSQL
    End Function

End Class
