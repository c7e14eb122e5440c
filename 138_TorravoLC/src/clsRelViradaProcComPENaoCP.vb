' Builds the query listing the filtered year's processes that have commitment request movements
' with idatualizacao 0 and launch type 1, excluding movements of process type 99. Each matching
' movement yields one row with its request number, expense, value and supplier name.
Imports [AS].Comum

Public Class clsRelViradaProcComPENaoCP
	Inherits clsRelViradaGrupoPE

	Private _NOME_CONTAINER As String = "PRO_COM_PED_NAO_CP"
	Private _ID_RELATORIO As Short = 10
	Private _DS_RELATORIO As String = "Processos com Pedido de Empenho não efetivado no CP"

	Protected Overrides ReadOnly Property NOME_CONTAINER As String
		Get
			Return _NOME_CONTAINER
		End Get
	End Property

	Public Overrides ReadOnly Property ID_RELATORIO As Short
		Get
			Return _ID_RELATORIO
		End Get
	End Property

	Public Overrides ReadOnly Property DS_RELATORIO As String
		Get
			Return _DS_RELATORIO
		End Get
	End Property

	Protected Overrides Function MontaSQL() As String
		Dim sSQL As String

		sSQL = Nothing
		sSQL = sSQL & " SELECT TP.dsTpProcesso AS TP_PROCESSO "
		sSQL = sSQL & "  ,CAST(P.NRPROCESSO AS VARCHAR(7)) + '/' + CAST(P.DTANOPROCESSO AS VARCHAR(4)) AS NR_ANO_PROCESSO "
		sSQL = sSQL & "  ,P.nrProcesso AS NR_PROCESSO "
		sSQL = sSQL & "  ,P.DAOBJETO AS DS_OBJETO "
		sSQL = sSQL & "  ,CAST(P.NrModalidade AS VARCHAR(7)) AS NR_MODALIDADE "
		sSQL = sSQL & "  ,MOVCP.nrPedidoEmpenho AS NR_PED_EMPENHO "
		sSQL = sSQL & "  ,MOVCP.cdDespesa AS CD_DESPESA "
		sSQL = sSQL & "  ,MOVCP.vlMovimento AS VL_PED_EMPENHO   "
		sSQL = sSQL & "  ,F.nmFornecedor AS NM_FORNECEDOR "
		sSQL = sSQL & " FROM PROCESSOLICITATORIO AS P "
		sSQL = sSQL & " INNER JOIN TipoProcesso TP ON TP.cdTpProcesso = P.cdTipoProcesso "
		sSQL = sSQL & "  AND TP.CDTPMODALIDADE = P.cdTipoModalidade "
		' The join uses process number and year only, not process type.
		sSQL = sSQL & " INNER JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MOVCP ON MOVCP.nrProcesso =  P.nrProcesso "
		sSQL = sSQL & "     AND MOVCP.dtAnoProcesso = P.dtAnoProcesso "
		sSQL = sSQL & "  AND MOVCP.cdTipoProcesso <> 99    "
		sSQL = sSQL & "  AND MOVCP.idatualizacao = 0    "
		sSQL = sSQL & "  AND MOVCP.idTipoLancamento = 1    "

		' INNER JOIN drops movements whose supplier code has no Fornecedor row.
		sSQL = sSQL & " INNER JOIN Fornecedor F ON F.cdFornecedor = MOVCP.cdFornecedor "

		' The organ joins and the organ condition further down sit under the same test because
		' that condition refers to alias O, so change both together.
		If Filtros.CdOrgaoReduzido IsNot Nothing Then
			sSQL = sSQL & " INNER JOIN INSCON_ORGAO IO ON IO.ID_PROCESSOLICITATORIO = P.PKID"
			sSQL = sSQL & " INNER JOIN ORGAO O ON O.ID = IO.ID_ORGAO"
		End If

		sSQL = sSQL & " WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso

		If Not Filtros.tipoProcesso.IsTodos Then
			sSQL = sSQL & " and P.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
			sSQL = sSQL & " and P.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
		End If

		If Filtros.CdOrgaoReduzido IsNot Nothing Then
			sSQL = sSQL & " AND O.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido
		End If

		' The ordering uses the process number only, not year or type.
		If Filtros.Ordena Then
			sSQL = sSQL & " ORDER BY P.NRPROCESSO"
		End If
		Return sSQL
	End Function
End Class
