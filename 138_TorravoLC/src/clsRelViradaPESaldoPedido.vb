' Builds the SQL Server query for a report of awarded items in the filtered year's processes that
' still have balance left for commitment requests. Each item is tied to its winning supplier, its
' latest occurrence quantity and its first-place classification. These are then compared with the
' net total of its requests after annulments that return value. Execution type code 1 measures the
' balance in quantity and any other code in value. The HAVING clause keeps only positive balances.
Imports [AS].Comum

Public Class clsRelViradaPESaldoPedido
	Inherits clsRelViradaGrupoPE

	Private _NOME_CONTAINER As String = "PROC_SALDO_PEDIDO_EMPENHO"
	Private _ID_RELATORIO As Short = 11
	Private _DS_RELATORIO As String = "Processos com Saldo para emissão de Pedidos de Empenho"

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
		sSQL = sSQL & " SELECT PL.dtAnoProcesso AS ANO_PROCESSO, "
		sSQL = sSQL & "        PL.nrProcesso AS NR_PROCESSO, "
		sSQL = sSQL & "        TP.dsTpProcesso AS DS_MODALIDADE, "
		sSQL = sSQL & "        PL.nrModalidade AS NR_MODALIDADE, "
		sSQL = sSQL & "        PL.dsObjeto AS DS_OBJETO, "
		sSQL = sSQL & "        PR.cdFornecedor AS CD_FORNECEDOR, "
		sSQL = sSQL & "        FO.nmFornecedor AS NM_FORNECEDOR, "
		sSQL = sSQL & "        IT.NUMERO_LOTE AS NR_LOTE, "
		sSQL = sSQL & "        IT.NUMERO_ITEM AS NR_ITEM, "
		sSQL = sSQL & "        '' AS CD_DESPESA, "
		' The licensed amount is the latest occurrence quantity for type code 1 and the
		' first-place classified quote for any other code.
		sSQL = sSQL & String.Format("       CASE WHEN TE.CODIGO = {0} THEN OC.Quantidade ELSE CP.VLCOTACAOPROPOSTA END AS QT_ITEM_LICITADO, ", 1S)
		' The committed amount is the sum over the item's requests minus the annulled total, and
		' COALESCE turns missing requests or annulments into 0. For example, 70 requested with 10
		' annulled gives 60.
		sSQL = sSQL & String.Format("	   CASE WHEN TE.CODIGO = {0} THEN", 1S)
		sSQL = sSQL & "		        COALESCE(SUM(PE.Quantidade), 0) - COALESCE(PA.QUANTIDADE,0)"
		sSQL = sSQL & "	       ELSE"
		sSQL = sSQL & "		        COALESCE(SUM(PE.VALOR_UNITARIO), 0) - COALESCE(PA.VALOR,0)"
		sSQL = sSQL & "	       END AS QT_ITEM_EMPENHADO	"
		sSQL = sSQL & " FROM INSCON_ITEM IT "
		sSQL = sSQL & " INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IT.ID_TIPO_EXECUCAO"

		' OUTER APPLY keeps items without occurrences, with a NULL quantity, and ID DESC breaks
		' ties between occurrences on the same date.
		sSQL = sSQL & " outer apply (select TOP 1 Quantidade from InsCon_Item_Ocorrencia _OC where _OC.ID_InsCon_Item = IT.ID order by Data DESC, ID DESC) as OC "

		' Winners come from proposals marked 'S' for processes outside type 3 and modality 1, and
		' from the credentialing view for that exact pair, so each process draws on one source.
		' UNION ALL keeps every supplier row, giving one row per supplier of a lot and item.
		sSQL = sSQL & String.Format(" inner join (

            select Prop.FK_Processo_Licitatorio as idProcesso, Prop.cdFornecedor, Prop.Lote, Prop.nrItemProposta as nrItem
            from Proposta Prop
            inner join ProcessoLicitatorio PL on PL.PKID = Prop.FK_Processo_Licitatorio
            where not (PL.cdTipoProcesso = {0} and PL.cdTipoModalidade = {1})
              and Prop.inVencedor = 'S'

            UNION ALL

            select Cham.ID_ProcessoLicitatorio as idProcesso, Cham.cdFornecedor, Cham.Lote, Cham.nrItem
            from VW_Credenciamento_Item_Prop Cham
            inner join ProcessoLicitatorio PL on PL.PKID = Cham.ID_ProcessoLicitatorio
              and (PL.cdTipoProcesso = {2} and PL.cdTipoModalidade = {3})

        ) as PR on
                PR.idProcesso = IT.ID_ProcessoLicitatorio
            and PR.Lote = IT.Numero_Lote
            and PR.nrItem = IT.Numero_Item
        ", 3,
		 1,
		 3,
		 1)

		sSQL = sSQL & " INNER JOIN FORNECEDOR FO ON FO.cdFornecedor = PR.cdFornecedor "
		sSQL = sSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IT.ID_ProcessoLicitatorio "
		sSQL = sSQL & " INNER JOIN TIPOPROCESSO TP ON TP.cdTpProcesso = PL.cdTipoProcesso "
		sSQL = sSQL & "                           AND TP.cdTpModalidade = PL.cdTipoModalidade "
		' Only first place is used, taken from the classification round with the newest date and
		' Ordem across the whole process.
		sSQL = sSQL & " INNER JOIN CLASSIFICACAOPROPOSTA CP 
                       ON CP.FK_PROCESSO_LICITATORIO = PL.PKID
                      AND CP.Lote = IT.NUMERO_LOTE
                      AND CP.nrItem = IT.NUMERO_ITEM
                      AND CP.nrClassificacao = 1
                      AND CP.Ordem = (SELECT TOP 1 Ordem FROM CLASSIFICACAOPROPOSTA
					                    WHERE FK_PROCESSO_LICITATORIO = PL.PKID
					                    ORDER BY dtClassificacao DESC, ORDEM DESC)"

		' LEFT JOIN keeps items with no request of type code 1 yet, so their committed amount is
		' 0.
		sSQL = sSQL & String.Format(" LEFT JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM PE 
                       ON PE.ID_PROCESSOLICITATORIO = PL.PKID 
                      AND PE.ID_INSCON_ITEM = IT.ID
                      AND PE.CODIGO_TIPO_PEDIDO_EMPENHO = {0}", 1S)

		' Sums annulments flagged -1 for the same request item, expense, application code and
		' funding source, once per joined request row.
		sSQL = sSQL & " OUTER APPLY (SELECT SUM(AI.QUANTIDADE) AS QUANTIDADE, 
          					SUM(AI.VALOR) AS VALOR 
         				FROM PEDIDO_EMPENHO_ANULACAO_ITEM AI
         				INNER JOIN PEDIDO_EMPENHO_ANULACAO PA ON PA.ID = AI.ID_PEDIDO_EMPENHO_ANULACAO
         				INNER JOIN VW_PEDIDO_EMPENHO_DESPESA_ITEM E ON E.ID_PEDIDO_EMPENHO_ITEM = AI.ID_PEDIDO_EMPENHO_ITEM
         				WHERE E.ID_DESPESA = PE.ID_DESPESA
         				AND E.ID_CODIGOAPLICACAO = PE.ID_CODIGOAPLICACAO
         				AND E.ID_FONTERECURSO = PE.ID_FONTERECURSO
         				AND E.ID_PEDIDO_EMPENHO_ITEM = PE.ID_PEDIDO_EMPENHO_ITEM
         				AND PA.FL_RETORNA_VALOR_PEDIDO_EMP = -1
         				) AS PA"


		' When an organ filter is set, items without requests are dropped because their Desp
		' columns are NULL.
		sSQL = sSQL & " LEFT join Despesa Desp on Desp.ID = PE.ID_Despesa "
		sSQL = sSQL & " WHERE PL.dtAnoProcesso = " & Filtros.AnoProcesso
		sSQL = sSQL & "   AND PL.inMaiorDescontoTabela = 0 "

		If Filtros.CdUG IsNot Nothing Then sSQL = sSQL & " AND PL.cdUnidadeGestora = " & Filtros.CdUG
		If Filtros.CdOrgaoReduzido IsNot Nothing Then sSQL = sSQL & " AND Desp.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido
		If Not Filtros.tipoProcesso.IsTodos Then
			sSQL = sSQL & " AND PL.cdTipoProcesso = " & Filtros.tipoProcesso.CodigoTipoProcesso
			sSQL = sSQL & " AND PL.cdTipoModalidade = " & Filtros.tipoProcesso.CodigoTipoModalidade
		End If

		' Every non-aggregated column used in SELECT or HAVING must be listed here, including OC,
		' PA, TE and CP.
		sSQL = sSQL & " GROUP BY PL.dtAnoProcesso, PL.nrProcesso, TP.dsTpProcesso, PL.nrModalidade, PL.dsObjeto, PR.cdFornecedor, FO.nmFornecedor, IT.NUMERO_LOTE, IT.NUMERO_ITEM, OC.Quantidade,PA.QUANTIDADE,PA.VALOR,TE.CODIGO,CP.VLCOTACAOPROPOSTA "
		' Repeats the QT_ITEM_EMPENHADO expression and must stay in step with it. For example, 100
		' licensed minus 60 committed leaves 40, so the row is kept. A NULL occurrence quantity
		' yields NULL, which drops the row.
		sSQL = sSQL & String.Format("HAVING CASE WHEN TE.CODIGO = {0} THEN
		                (OC.Quantidade - (COALESCE(SUM(PE.Quantidade), 0) - COALESCE(PA.QUANTIDADE,0)))
	                ELSE
		                (CP.vlCotacaoProposta - (COALESCE(SUM(PE.VALOR_UNITARIO), 0) - COALESCE(PA.VALOR,0)))
	                END > 0", 1S)

		If Filtros.Ordena Then sSQL = sSQL & " ORDER BY PL.dtAnoProcesso, PL.nrProcesso, IT.NUMERO_LOTE, IT.NUMERO_ITEM"

		Return sSQL
	End Function

End Class
