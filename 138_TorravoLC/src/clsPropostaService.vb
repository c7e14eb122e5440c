' Answers questions about a procurement process's proposals: whether any exist, whether a given
' supplier has one, whether a supplier has items with no item-disqualification record while not
' wholly disqualified, and the awarded totals per supplier and per process. All but
' FornecedorPossuiProposta build SQL with the IDs formatted into the text, open a clsQuery inside
' Using so it is disposed when the method returns, and read either HasRecords or the single
' ValorTotal field. No method keeps state or calls another, so they can be called in any order.
Imports [AS].Comum

Public Class clsPropostaService

    ''' <summary>
    ''' True when some supplier has a proposal item lacking an ItemDesclassificacao row with the
    ''' same year, type, number, supplier, lot and item, unless that supplier has a type-1
    ''' Desclassificacao row for the process. DISTINCT only trims duplicate suppliers, and only
    ''' HasRecords is read.
    ''' </summary>
    Public Shared Function ExistemItensPropostaSemRegistroDesclassificacao(ByVal idProcesso As Integer) As Boolean

        Using qryFornecedorProposta As New clsQuery
            qryFornecedorProposta.Append(" SELECT DISTINCT P.cdFornecedor ")
            qryFornecedorProposta.Append(" FROM PROPOSTA P ")
            qryFornecedorProposta.Append(String.Format(" WHERE P.FK_PROCESSO_LICITATORIO = {0} ", idProcesso))
            qryFornecedorProposta.Append("    AND NOT EXISTS(SELECT ID.nrProcesso ")
            qryFornecedorProposta.Append("                   FROM ItemDesclassificacao ID ")
            qryFornecedorProposta.Append("                   WHERE ID.dtAnoProcesso = P.dtAnoProcesso ")
            qryFornecedorProposta.Append("                     AND ID.cdTipoProcesso = P.cdTipoProcesso ")
            qryFornecedorProposta.Append("                     AND ID.nrProcesso = P.nrProcesso ")
            qryFornecedorProposta.Append("                     AND ID.cdFornecedor = P.cdFornecedor ")
            qryFornecedorProposta.Append("                     AND ID.Lote = P.Lote ")
            qryFornecedorProposta.Append("                     AND ID.nrItem = P.nrItemProposta) ")
            qryFornecedorProposta.Append("    AND P.cdFornecedor NOT IN (SELECT D.cdFornecedor ")
            qryFornecedorProposta.Append("                               FROM Desclassificacao D ")
            qryFornecedorProposta.Append("                               WHERE D.dtAnoProcesso = P. dtAnoProcesso ")
            qryFornecedorProposta.Append("                                 AND D.cdTipoProcesso = P.cdTipoProcesso ")
            qryFornecedorProposta.Append("                                 AND D.nrProcesso = P.nrProcesso ")
            qryFornecedorProposta.Append("                                 AND D.cdFornecedor = P.cdFornecedor ")
            qryFornecedorProposta.Append(String.Format("                                AND D.cdTipoDesclassificacao = {0}) ", CShort(1)))

            qryFornecedorProposta.Open()

            Return qryFornecedorProposta.HasRecords

        End Using

    End Function

    ''' <summary>
    ''' TOP 1 suffices because only whether a row exists matters.
    ''' </summary>
    Public Shared Function ProcessoPossuiProposta(ByVal idProcesso As Integer) As Boolean

        Using qrySelect As New clsQuery
            qrySelect.Append(" SELECT TOP 1 nrProcesso ")
            qrySelect.Append(" FROM PROPOSTA ")
            qrySelect.Append(String.Format(" WHERE FK_PROCESSO_LICITATORIO = {0} ", idProcesso))
            qrySelect.Open()

            Return qrySelect.HasRecords
        End Using

    End Function

    ''' <summary>
    ''' Rounds each winning row's quantity times price to two decimals before summing. For example,
    ''' 3 × 1.237 = 3.711 counts as 3.71, so the total matches the summed line values.
    ''' </summary>
    Public Shared Function RetornaValorTotalAdjudicadoFornecedor(ByVal idProcesso As Integer, ByVal CodigoFornecedor As Integer) As Decimal

        Using qryValorTotalFornecedor As New clsQuery
            qryValorTotalFornecedor.Append(" SELECT SUM(ROUND(qtItemAdjudicado * vlCotacaoProposta, 2)) AS ValorTotal ")
            qryValorTotalFornecedor.Append(" FROM PROPOSTA  ")
            qryValorTotalFornecedor.Append(String.Format(" WHERE FK_PROCESSO_LICITATORIO = {0} ", idProcesso))
            qryValorTotalFornecedor.Append(String.Format("   AND cdFornecedor = {0} ", CodigoFornecedor))
            qryValorTotalFornecedor.Append("   AND inVencedor = 'S' ")
            qryValorTotalFornecedor.Open()

            Return qryValorTotalFornecedor.Field("ValorTotal").AsDecimal
        End Using

    End Function

    ''' <summary>
    ''' The inMaiorDescontoTabela flag picks the formula. At -1, each matched price-table row
    ''' contributes its estimated value less the proposal's percentage of it: 200.00 at 12.5% gives
    ''' 200.00 − 25.00 = 175.00. Otherwise rows sum quantity times price, as in the supplier total.
    ''' Grouping by the flag yields one row, since all rows share one process.
    ''' </summary>
    Friend Shared Function RetornarValorTotalAdjudicadoProcesso(ByVal idProcesso As Integer) As Decimal

        Using qryValorTotalProcesso As New clsQuery

            qryValorTotalProcesso.Append(" SELECT CASE WHEN PL.inMaiorDescontoTabela = -1 THEN ")
            qryValorTotalProcesso.Append("            SUM(TPP.VL_ESTIMADO  - (ROUND(TPP.VL_ESTIMADO * P.VL_PERCENTUAL_PROPOSTA / 100, 2))) ")
            qryValorTotalProcesso.Append("        ELSE ")
            qryValorTotalProcesso.Append("            SUM(ROUND(P.qtItemAdjudicado * P.vlCotacaoProposta, 2)) END AS ValorTotal ")
            qryValorTotalProcesso.Append(" FROM PROPOSTA P ")
            qryValorTotalProcesso.Append(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.FK_PROCESSO_LICITATORIO ")
            ' Price-table rows match on process, type, lot, and a sequence equal to the proposal
            ' item. A proposal with no match gives NULL, which SUM ignores.
            qryValorTotalProcesso.Append(" LEFT JOIN TABELA_PRECO_PROCESSO TPP ON TPP.FK_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO ")
            qryValorTotalProcesso.Append("                                    AND TPP.CD_TIPO_PROCESSO = P.cdTipoProcesso ")
            qryValorTotalProcesso.Append("                                    AND TPP.NR_LOTE = P.Lote ")
            qryValorTotalProcesso.Append("                                    AND TPP.NR_SEQUENCIA = P.nrItemProposta ")
            qryValorTotalProcesso.Append(String.Format(" WHERE P.FK_PROCESSO_LICITATORIO = {0} ", idProcesso))
            qryValorTotalProcesso.Append("   AND P.inVencedor = 'S' ")
            qryValorTotalProcesso.Append("  GROUP BY PL.inMaiorDescontoTabela ")
            qryValorTotalProcesso.Open()

            Return qryValorTotalProcesso.Field("ValorTotal").AsDecimal

        End Using

    End Function

    ''' <summary>
    ''' The supplier's proposal ID for the process is handed to LerValorAsBoolean. Line breaks
    ''' inside the literal are plain whitespace to SQL.
    ''' </summary>
    Public Shared Function FornecedorPossuiProposta(ByVal idProcessoLicitatorio As Integer, ByVal codigoFornecedor As Integer) As Boolean
        Return clsSQL.LerValorAsBoolean(String.Format(" SELECT ID FROM PROPOSTA 
                                           WHERE FK_PROCESSO_LICITATORIO = {0} 
                                             AND cdFornecedor = {1} ", idProcessoLicitatorio, codigoFornecedor))
    End Function

End Class
