' Builds and runs the query behind the chronological-order break report, plus a lookup of a
' report's image path. ObterTodos joins each payment movement that has a chronological-order
' justification to its commitment, due date, supplier, funding source and application code. Rows
' whose due date falls in the requested range are kept. Optional filters are appended only when
' their arguments are set. The rows come back as RelatorioQuebraOrdemCronologicaDTO in a fixed
' report order. Both queries run on the DAODatabase passed in, and the class holds no state
' between calls.
Imports System.Collections.Generic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils


Public Class RelatorioQuebraOrdemCronologicaDao
    Implements IRelatorioQuebraOrdemCronologicaDao

#Region "IDisposable pattern"

    ''' <summary>
    ''' Nothing to release: the connection belongs to the DAODatabase the caller passes to each
    ''' method.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' The result holds only movements that have a justification row, because the justification is
    ''' joined by unit and payment sequence in the WHERE clause. Movements paid in order, with no
    ''' justification, never appear.
    ''' </summary>
    Public Function ObterTodos(parListacdUnidadeGestora As String, parFonteRecurso As Integer, parCodigoAplicacao As Integer, parDataInicial As Date, parDataFinal As Date, parPrefixoPPA As String, parId_OrdemCronologica As Integer, parDatabaseMvto As DAODatabase) As ICollection(Of RelatorioQuebraOrdemCronologicaDTO) Implements IRelatorioQuebraOrdemCronologicaDao.ObterTodos
        Dim sql As String

        sql = ""
        ' DISTINCT removes duplicates the multi-table join can produce, for example when a
        ' movement matches several justification rows that carry identical selected values.
        sql += "SELECT DISTINCT "
        sql += "     Movimento.cdUnidadeGestora, "
        sql += "     Empenho.cdFonteRecurso, "
        sql += "     PPACodigoAplicacao.cdAplicacao, "
        sql += "     PPACodigoAplicacao.nmAplicacao, "
        ' The PPA database name is the prefix followed by ppa. With prefix X the column comes from
        ' Xppa.dbo.ORDEM_CRONOLOGICA; with no prefix it is ppa.dbo.ORDEM_CRONOLOGICA.
        sql += $"    {parPrefixoPPA}ppa.dbo.ORDEM_CRONOLOGICA.CODIGO AS cdOrdemCronologica, "
        sql += $"    {parPrefixoPPA}ppa.dbo.ORDEM_CRONOLOGICA.DESCRICAO AS dsOrdemCronologica, "
        sql += "     MovimentoVencimentoEmpenho.dtVencimento, "
        sql += "     Movimento.dtMovimento, "
        sql += "     Movimento.dtAnoEmissao, "
        sql += "     Movimento.nrEmpenho, "
        sql += "     Movimento.nrSequenciaSubempenho, "
        sql += "     Movimento.cdFornecedor, "
        sql += "     Movimento.vlMovimento AS SaldoPago, "
        sql += "     ORDEM_CRONOLOGICA_JUSTIFICATIVA.DS_JUSTIFICATIVA AS dsJustificativa, "
        sql += "     ORDEM_CRONOLOGICA_JUSTIFICATIVA.NR_PROCESSO_ADMINISTRATIVO AS nrProcessoAdministrativo, "
        sql += "     ORDEM_CRONOLOGICA_JUSTIFICATIVA.NR_ANO_PROCESSO_ADMINISTRATIVO AS nrAnoProcessoAdministrativo, "
        sql += "     ORDEM_CRONOLOGICA_JUSTIFICATIVA.CD_USUARIO AS cdUsuario, "
        sql += "     FONTERECURSO_TODA_SITUACAO.dsFonteRecurso, "
        sql += "     PPAFornecedor.nmFornecedor "
        ' Comma-listed tables are inner-joined by the WHERE conditions. Each LEFT JOIN binds only
        ' to the table written just before it. A justification without a matching order, or a
        ' commitment without a source or application, still yields a row with those columns null.
        sql += " FROM "
        sql += "     Movimento, "
        sql += "     MovimentoVencimentoEmpenho, "
        sql += "     ORDEM_CRONOLOGICA_JUSTIFICATIVA "
        sql += $"     LEFT JOIN {parPrefixoPPA}ppa.dbo.ORDEM_CRONOLOGICA ON (ORDEM_CRONOLOGICA.ID = ORDEM_CRONOLOGICA_JUSTIFICATIVA.ID_ORDEM_CRONOLOGICA), "
        sql += $"    {parPrefixoPPA}ppa.dbo.PPAFornecedor, "
        sql += "     UnidadeGestora, "
        sql += "     EMPENHO "
        sql += "     LEFT JOIN FONTERECURSO_TODA_SITUACAO ON (EMPENHO.cdFonteRecurso = FONTERECURSO_TODA_SITUACAO.cdFonteRecurso) "
        sql += $"     LEFT JOIN {parPrefixoPPA}ppa.dbo.PPACodigoAplicacao ON (EMPENHO.cdAplicacao = PPACodigoAplicacao.idCodigoAplicacao) "
        sql += " WHERE "
        sql += "     Movimento.cdUnidadeGestora = ORDEM_CRONOLOGICA_JUSTIFICATIVA.CD_UNIDADE_GESTORA "
        sql += "     AND Movimento.nrSequencia = ORDEM_CRONOLOGICA_JUSTIFICATIVA.NR_SEQUENCIA_PAGAMENTO "
        sql += "     AND empenho.nrEmpenho = movimento.nrEmpenho "
        sql += "     AND empenho.dtAnoEmissao = movimento.dtAnoEmissao "
        sql += "     AND empenho.cdUnidadeGestora = movimento.cdUnidadeGestora "
        sql += "     AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        sql += "     AND Movimento.cdFornecedor = PPAFornecedor.cdFornecedor "
        ' Chooses where supplier names are read from. When the unit's idFormaContabilizacao is 2,
        ' suppliers are looked up under the movement's own unit; otherwise they come from the unit
        ' in ParametrosSistema.UGCriacao. A movement with no supplier under the chosen unit drops
        ' out of the report.
        sql += $"     AND PPAFornecedor.cdUnidadeGestora = IIF(UnidadeGestora.idFormaContabilizacao = 2, Movimento.cdUnidadeGestora, {CInt(ParametrosSistema.UGCriacao)}) "
        sql += "     AND MovimentoVencimentoEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        sql += "     AND MovimentoVencimentoEmpenho.nrSequencia = Movimento.nrSequencia "
        ' BETWEEN includes both ends, so a due date equal to parDataFinal is kept. Both dates are
        ' rendered into SQL text by fugAjustaConsultaSQLComData.
        sql += $"     AND MovimentoVencimentoEmpenho.dtVencimento BETWEEN {FormatacaoStrings.fugAjustaConsultaSQLComData(parDataInicial)} AND {FormatacaoStrings.fugAjustaConsultaSQLComData(parDataFinal)}"

        ' Zero or a negative value means no filter. The argument is the application code, not its
        ' id: the EXISTS subquery maps code to id through PPACodigoAplicacao. A code of 5 keeps
        ' commitments whose cdAplicacao id belongs to code 5.
        If parCodigoAplicacao > 0 Then
            sql += $" AND EXISTS ( SELECT 1 FROM {parPrefixoPPA}PPA.dbo.PPACodigoAplicacao CodigoAplicacao "
            sql += "               WHERE CodigoAplicacao.idCodigoAplicacao = EMPENHO.cdAplicacao "
            sql += $"                 AND CodigoAplicacao.cdAplicacao = {Val(parCodigoAplicacao)}) "
        End If

        ' Zero or negative means every funding source.
        If parFonteRecurso > 0 Then
            sql += $" AND EMPENHO.cdFonteRecurso = {Val(parFonteRecurso)}"
        End If

        ' The text is inserted verbatim after IN, so it must already be a parenthesised SQL list
        ' such as (1, 2). An empty string, or Nothing, which Visual Basic compares as equal to an
        ' empty string, skips the filter.
        If parListacdUnidadeGestora <> "" Then
            sql += $" AND ORDEM_CRONOLOGICA_JUSTIFICATIVA.CD_UNIDADE_GESTORA IN {parListacdUnidadeGestora}"
        End If

        ' Zero means every chronological order; any other value keeps only justifications tied to
        ' that order id.
        If Not parId_OrdemCronologica = 0 Then
            sql += $" AND ORDEM_CRONOLOGICA_JUSTIFICATIVA.ID_ORDEM_CRONOLOGICA = {parId_OrdemCronologica} "
        End If

        ' Rows are ordered by chronological order code, then funding source, then application
        ' code, then due date, then the commitment key. This is the grouping sequence the report's
        ' breaks follow.
        sql += " ORDER BY "
        sql += "     ORDEM_CRONOLOGICA.CODIGO, "
        sql += "     Empenho.cdFonteRecurso, "
        sql += "     PPACodigoAplicacao.cdAplicacao, "
        sql += "     MovimentoVencimentoEmpenho.dtVencimento, "
        sql += "     Movimento.cdUnidadeGestora, "
        sql += "     Movimento.dtAnoEmissao, "
        sql += "     Movimento.nrEmpenho, "
        sql += "     Movimento.nrSequenciaSubempenho "

        ' ToList reads all mapped rows before returning, so the caller gets a complete collection
        ' rather than a deferred enumeration.
        Return supEnumeraSQL(Of RelatorioQuebraOrdemCronologicaDTO)(sql, 512, parDatabaseMvto).ToList
    End Function

    ''' <summary>
    ''' The report number is concatenated into the SQL, and the returned path is converted with
    ''' CStr.
    ''' </summary>
    Public Function ObterCaminhoFigura(cdRelatorio As Integer, parDatabase As DAODatabase) As String Implements IRelatorioQuebraOrdemCronologicaDao.ObterCaminhoFigura
        Return CStr(supValorSQL("SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO WHERE cdRelatorio = " & cdRelatorio, 512, parDatabase, "dsCaminhoFigura", ""))
    End Function
End Class
