' Builds the query for a report of movements in MOVIMENTOINTEGRACAOPEDIDOLCCP with launch type 2
' and idAtualizacao 0 in the filtered year. Each row shows the process, its modality, the pedido
' and empenho numbers, and the movement's value. Beside that value it places the matching type-1
' movement's value and the linked cancellation number. The class supplies only the container name,
' report id, description and SQL. The inherited Filtros drive the year, UG, organ, modality and
' ordering.
Imports System.Text

Public Class clsRelViradaPEAnulacaoPendente
    Inherits clsRelViradaGrupoPE

    Protected Overrides ReadOnly Property NOME_CONTAINER As String = "PROC_ANULACAO_PENDENTE"
    Public Overrides ReadOnly Property ID_RELATORIO As Short = 8
    Public Overrides ReadOnly Property DS_RELATORIO As String = "Processos com pedido de anulação de empenho no LC, sem efetivação da anulação no CP"

    Protected Overrides Function MontaSQL() As String
        Dim sb As New StringBuilder

        sb.AppendLine("SELECT DISTINCT M.dtAnoProcesso AS ANO_PROCESSO")
        sb.AppendLine("     , M.nrProcesso AS NR_PROCESSO")
        sb.AppendLine("     , TP.dsTpProcesso AS DS_MODALIDADE")
        sb.AppendLine("     , PL.nrModalidade AS NR_MODALIDADE")
        sb.AppendLine("     , M.nrReservaSaldoCP AS NR_RESERVA_SALDO_CP")
        sb.AppendLine("     , M.nrPedidoEmpenho AS NR_PEDIDO_EMPENHO")
        sb.AppendLine("     , M.nrEmpenho AS NR_EMPENHO_CP")
        ' This correlated subquery looks up the type-1 movement that shares this movement's
        ' process, supplier, empenho, pedido and UG. TOP 1 keeps a single value, and the column is
        ' NULL when no such movement exists.
        sb.AppendLine("     , (SELECT TOP 1 M2.vlMovimento")
        sb.AppendLine("          FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M2")
        sb.AppendLine("         WHERE M2.dtAnoProcesso = M.dtAnoProcesso")
        sb.AppendLine("           AND M2.cdTipoProcesso = M.cdTipoProcesso")
        sb.AppendLine("           AND M2.nrProcesso = M.nrProcesso")
        sb.AppendLine("           AND M2.cdFornecedor = M.cdFornecedor")
        sb.AppendLine("           AND M2.nrEmpenho = M.nrEmpenho")
        sb.AppendLine("           AND M2.nrPedidoEmpenho = M.nrPedidoEmpenho")
        sb.AppendLine("           AND M2.cdUnidadeGestora = M.cdUnidadeGestora")
        sb.AppendLine("           AND M2.idTipoLancamento = 1) AS VL_EMPENHO")
        ' NR_PEDIDO_ANULACAO is NULL when no PEDIDO_EMPENHO_ANULACAO row references this
        ' movement's ID.
        sb.AppendLine("     , (SELECT TOP 1 A.NUMERO")
        sb.AppendLine("          FROM PEDIDO_EMPENHO_ANULACAO A")
        sb.AppendLine("         WHERE A.ID_MOVIMENTOINTEGRACAOPEDIDOLCCP = M.ID) AS NR_PEDIDO_ANULACAO")
        sb.AppendLine("     , M.vlMovimento AS VL_ANULACAO")
        sb.AppendLine("  FROM MOVIMENTOINTEGRACAOPEDIDOLCCP M")
        sb.AppendLine(" INNER JOIN FORNECEDOR F")
        sb.AppendLine("    ON F.cdFornecedor = M.cdFornecedor")

        ' The process is matched on year and number only, not on type, with type code 99 left out.
        sb.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL")
        sb.AppendLine("    ON PL.dtAnoProcesso = M.dtAnoProcesso")
        sb.AppendLine("   AND PL.cdTipoProcesso <> 99")
        sb.AppendLine("   AND PL.nrProcesso = M.nrProcesso")
        sb.AppendLine(" INNER JOIN TIPOPROCESSO TP")
        sb.AppendLine("    ON TP.cdTpProcesso = PL.cdTipoProcesso")
        sb.AppendLine("   AND TP.cdTpModalidade = PL.cdTipoModalidade")

        ' The expense is looked up in the year of the movement date, and the organ in that same
        ' year, so the organ filter below applies to the expense's organ.
        sb.AppendLine(" INNER JOIN DESPESA D")
        sb.AppendLine("    ON D.dtAno = YEAR(M.dtMovimento)")
        sb.AppendLine("   AND D.cdDespesa = M.cdDespesa")
        sb.AppendLine(" INNER JOIN ORGAO O")
        sb.AppendLine("    ON O.dtAno = D.dtAno")
        sb.AppendLine("   AND O.cdOrgaoReduzido = D.cdOrgaoReduzido")

        ' The year filter reads the movement date, not the process year. A process of year N whose
        ' movement is dated in year N+1 therefore appears when AnoProcesso is N+1.
        sb.AppendLine(String.Format(" WHERE YEAR(M.dtMovimento) = {0}", Filtros.AnoProcesso))
        sb.AppendLine("   AND M.idTipoLancamento = 2")
        sb.AppendLine("   AND M.idAtualizacao = 0")

        ' A filter that is Nothing places no restriction; a set value is formatted straight into
        ' the SQL text.
        If Filtros.CdUG IsNot Nothing Then
            sb.AppendLine(String.Format(" AND PL.cdUnidadeGestora = {0}", Filtros.CdUG))
        End If
        If Filtros.CdOrgaoReduzido IsNot Nothing Then
            sb.AppendLine(String.Format(" AND O.cdOrgaoReduzido = {0}", Filtros.CdOrgaoReduzido))
        End If

        ' A specific modality narrows on both codes, because TIPOPROCESSO is keyed on the type and
        ' modality pair.
        If Not Filtros.tipoProcesso.IsTodos() Then
            sb.AppendLine(String.Format(" AND PL.cdTipoProcesso = {0}", Filtros.tipoProcesso.CodigoTipoProcesso))
            sb.AppendLine(String.Format(" AND PL.cdTipoModalidade = {0}", Filtros.tipoProcesso.CodigoTipoModalidade))
        End If

        If Filtros.Ordena Then
            sb.AppendLine(" ORDER BY M.dtAnoProcesso, M.nrProcesso, M.nrPedidoEmpenho ")
        End If

        Return sb.ToString

    End Function

End Class
