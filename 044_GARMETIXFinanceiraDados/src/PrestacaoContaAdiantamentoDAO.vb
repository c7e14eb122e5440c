' Builds SQL Server report queries for advance-payment accountability. One query gives one row per
' empenho, with its summed values, its concession and accountability dates, and the supplier; the
' other lists the item descriptions of a single empenho. Both take their filters from
' ParametroPrestacaoContaAdiantamentoDTO and splice them into the SQL text with String.Format, so
' list-valued fields must already hold SQL-ready text. Rows come back through supEnumeraSQL as
' lists of PrestacaoContaAdiantamento, and the column aliases are the names each value carries.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class PrestacaoContaAdiantamentoDAO
    Implements IPrestacaoContaAdiantamentoDAO

    ''' <summary>
    ''' No fields are held, so this only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IPrestacaoContaAdiantamentoDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterPrestacaoContaAdiantamento(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of PrestacaoContaAdiantamento) Implements IPrestacaoContaAdiantamentoDAO.ObterPrestacaoContaAdiantamento
        Dim vWhereSQL As String


        vWhereSQL = "SELECT   empenho.nrempenho                                     numeroEmpenho    "
        ' Style 103 of CONVERT renders dates as dd/mm/yyyy text, so dataEmpenho, dataRecebimento
        ' and dataPrestConta reach the caller as strings, not dates.
        vWhereSQL &= "       ,CONVERT(VARCHAR(10), empenho.dtemissaoempenho, 103)   dataEmpenho      "
        vWhereSQL &= "       ,Sum(valoresempenho.vlempenhado)                       vlempenhado      "
        ' vlTotal is the largest vlEmpenhado among the VALORESEMPENHO rows with the same empenho
        ' number. It matches on the number alone, outside the join's year, unit and month
        ' conditions.
        vWhereSQL &= "       ,(SELECT MAX(vlEmpenhado) vlEmpenhado"
        vWhereSQL &= vbTab & vbTab & "     FROM VALORESEMPENHO "
        vWhereSQL &= vbTab & vbTab & vbTab & "WHERE nrEmpenho = empenho.nrEmpenho)                 vlTotal          "
        vWhereSQL &= "       ,Sum(valoresempenho.vlrestosaprestar)                  vlrestosaprestar "
        vWhereSQL &= "       ,empenho.cddespesa                                     cddespesa        "
        vWhereSQL &= "       ,Sum(valoresempenho.vlrestituicao)                     vlrestituicao    "
        vWhereSQL &= "       ,Sum(valoresempenho.vlpago)                            vlpago           "
        vWhereSQL &= "       ,Sum(valoresempenho.vlrestosaprestar)                  vlrestosaprestar "
        vWhereSQL &= "       ,CONVERT(VARCHAR(10), dtconcessao, 103)                dataRecebimento  "
        vWhereSQL &= "       ,CONVERT(VARCHAR(10), dtprestacaocontas, 103)          dataPrestConta   "
        vWhereSQL &= "       ,nmfornecedor                                          prestador        "
        vWhereSQL &= "       ,empenho.cdUnidadeGestora                              cdUnidadeGestora "
        vWhereSQL &= " FROM   empenho "
        vWhereSQL &= "       INNER JOIN queryfornecedor ON  empenho.cdfornecedor = queryfornecedor.cdfornecedor "
        ' UnidadeGestoraCentralizada is placed directly after IN, so it must already be a
        ' parenthesized list such as (1, 4).
        vWhereSQL &= String.Format("                                 AND queryfornecedor.cdunidadegestora IN {0} ", parParametroPrestacaoContaAdiantamento.UnidadeGestoraCentralizada)
        vWhereSQL &= "       INNER JOIN valoresempenho  ON  empenho.dtanoemissao = valoresempenho.dtanoemissao "
        vWhereSQL &= "                                  AND empenho.nrempenho = valoresempenho.nrempenho "
        vWhereSQL &= "                                  AND empenho.cdunidadegestora = valoresempenho.cdunidadegestora "
        ' Only value rows whose concession month lies between MesInicial and MesFinal, inclusive,
        ' in the year AnoEmissao are joined. For example, 3 and 5 keep concessions from March
        ' through May.
        vWhereSQL &= String.Format("                                 AND Month(valoresempenho.dtconcessao) BETWEEN {0} AND {1} ", parParametroPrestacaoContaAdiantamento.MesInicial, parParametroPrestacaoContaAdiantamento.MesFinal)
        vWhereSQL &= String.Format("                                 AND Year(valoresempenho.dtconcessao) = {0} ", parParametroPrestacaoContaAdiantamento.AnoEmissao)
        vWhereSQL &= "       INNER JOIN unidadegestora  ON empenho.cdunidadegestora = unidadegestora.cdunidadegestora "
        vWhereSQL &= "    WHERE  empenho.cdcatempenho IN ( 2, 3, 4, 5,6, 7, 9, 10 ) "
        ' A UnidadeGestora of 9999 skips the unit filter, leaving only the supplier join's
        ' centralized list to limit units. Any other value restricts empenhos to
        ' GrupoUnidadeGestora, which is also spliced in as a parenthesized list.
        If parParametroPrestacaoContaAdiantamento.UnidadeGestora <> 9999 Then
            vWhereSQL &= String.Format("       AND empenho.cdunidadegestora IN {0} ", parParametroPrestacaoContaAdiantamento.GrupoUnidadeGestora)
        End If
        ' Value rows with a subempenho sequence above 0 are always kept. Rows with sequence 0
        ' count only when the empenho has no SUBEMPENHO row, so each empenho's sums come from one
        ' of the two levels only.
        vWhereSQL &= "   AND ((nrSequenciaSubempenho > 0 ) "
        vWhereSQL &= "          OR(nrSequenciaSubempenho = 0 "
        vWhereSQL &= "          AND NOT EXISTS "
        vWhereSQL &= "                (SELECT 1 "
        vWhereSQL &= "                   FROM SUBEMPENHO "
        vWhereSQL &= "                     WHERE  SUBEMPENHO.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        vWhereSQL &= "                    AND     SUBEMPENHO.dtAnoEmissao     = Empenho.dtAnoEmissao "
        vWhereSQL &= "                    AND     SUBEMPENHO.nrEmpenho        = Empenho.nrEmpenho ))) "
        ' The grouping includes the concession and accountability dates, so an empenho with
        ' several concessions yields one row per distinct date pair, each with its own sums.
        vWhereSQL &= " GROUP BY  empenho.nrempenho, "
        vWhereSQL &= "           empenho.dtemissaoempenho, "
        vWhereSQL &= "           empenho.cddespesa, "
        vWhereSQL &= "           dtconcessao, "
        vWhereSQL &= "           dtprestacaocontas, "
        vWhereSQL &= "           Empenho.dtAnoemissao, "
        vWhereSQL &= "           nmfornecedor, "
        vWhereSQL &= "           empenho.cdUnidadeGestora "
        vWhereSQL &= " ORDER  BY Empenho.cdunidadegestora, Empenho.dtAnoemissao, Empenho.nrempenho "

        Return supEnumeraSQL(Of PrestacaoContaAdiantamento)(vWhereSQL, 512, parDataBaseMovto).ToList
    End Function

    ''' <summary>
    ''' Returns the item descriptions of one empenho, identified by number, year and unit.
    ''' NaturezaItemDespesa is the only column selected.
    ''' </summary>
    Public Function ObterDescItensEmpenho(ByVal parParametroPrestacaoContaAdiantamento As ParametroPrestacaoContaAdiantamentoDTO, ByVal parNrEmpenho As Integer, ByVal parAnoEmissao As Integer, ByVal parUnidadeGestora As Integer,
         ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of PrestacaoContaAdiantamento) Implements IPrestacaoContaAdiantamentoDAO.ObterDescItensEmpenho
        Dim vWhereSQL As String

        ' Only items with sequence 0 and idempenho 1 are read. Item 9 and the two item numbers
        ' configured in the DTO are excluded.
        vWhereSQL = "   SELECT dsitem NaturezaItemDespesa " &
                    "    FROM   itensempenho " &
                    "   WHERE  idempenho = 1 " &
                    "  AND nrsequenciasubempenho = 0 " &
                    String.Format(" AND dtanoemissao = {0} ", parAnoEmissao) &
                    String.Format(" AND nrempenho = {0} ", parNrEmpenho) &
                    String.Format(" AND iditem NOT IN(9,{0},{1}) ", parParametroPrestacaoContaAdiantamento.NrItemSaldoDotacao, parParametroPrestacaoContaAdiantamento.NrItemMovimentoDispensa) &
                    String.Format(" AND itensempenho.cdunidadegestora = {0} ", parUnidadeGestora)

        Return supEnumeraSQL(Of PrestacaoContaAdiantamento)(vWhereSQL, 512, parDataBaseMovto).ToList
    End Function

End Class
