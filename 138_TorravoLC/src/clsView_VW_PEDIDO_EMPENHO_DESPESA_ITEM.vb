''' <summary>
''' Builds a select that flattens each pedido de empenho into one row per item. Each row carries the
''' pedido's type code, the despesa's budget keys, the item's execution type code, quantity and unit
''' value, and the linked INSCON item's lot and item number. Every join is inner, so no row is added
''' for a pedido without a despesa, a despesa without an item, or an item whose INSCON item or
''' execution type is missing or null.
''' </summary>
Public Class clsView_VW_PEDIDO_EMPENHO_DESPESA_ITEM : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        query.Append("SELECT PE.ID")
        query.Append(" 	,PE.ANO")
        query.Append(" 	,PE.NUMERO")
        query.Append(" 	,PE.ID_PROCESSOLICITATORIO")
        query.Append(" 	,PE.CD_FORNECEDOR")
        query.Append(" 	,PE.DATA")
        query.Append(" 	,PE.DATA_PAGAMENTO")
        query.Append(" 	,PE.ORDEM")
        query.Append(" 	,PET.CODIGO AS CODIGO_TIPO_PEDIDO_EMPENHO")
        query.Append(" 	,PED.ID AS ID_PEDIDO_EMPENHO_DESPESA")
        query.Append(" 	,PED.ID_DESPESA")
        query.Append(" 	,PED.ID_CODIGOAPLICACAO")
        query.Append(" 	,PED.ID_FONTERECURSO")
        query.Append(" 	,PEI.ID AS ID_PEDIDO_EMPENHO_ITEM")
        query.Append(" 	,PEI.ID_ITEM_OBJETO")
        query.Append(" 	,TE.CODIGO AS CODIGO_TIPO_EXECUCAO")
        query.Append(" 	,PEI.QUANTIDADE")
        query.Append(" 	,PEI.VALOR_UNITARIO")
        query.Append(" 	,PEI.ID_INSCON_ITEM")
        query.Append(" 	,PEI.ID_INSCON_ITEM_DESPESA_OCORRE")
        query.Append(" 	,IC_I.NUMERO_LOTE")
        query.Append(" 	,IC_I.NUMERO_ITEM")
        query.Append(" FROM PEDIDO_EMPENHO PE ")
        query.Append("  INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
        ' A pedido with several despesas, each holding several items, gives one row per item.
        query.Append("  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID")
        query.Append("  INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
        query.Append("  INNER JOIN TIPO_EXECUCAO TE ON TE.ID = PEI.ID_TIPO_EXECUCAO")
        query.Append("  INNER JOIN INSCON_ITEM IC_I ON IC_I.ID = PEI.ID_INSCON_ITEM")
    End Sub

End Class
