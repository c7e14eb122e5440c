' Builds the SQL for a view that flattens pedidos de empenho into one row per table line. Each
' pedido is joined to its type code, to each of its despesa rows, and to each table row of that
' despesa. All joins are inner, so a pedido with no despesa, or a despesa with no table line, is
' absent. Example: a pedido with two despesas holding 3 and 1 table lines gives 4 rows.
Imports [AS].Comum

Namespace Repositorios.View


    Public Class clsView_VW_PEDIDO_EMPENHO_DESPESA_TABELA

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("SELECT PE.ID")
            query.Append(" 	,PE.ANO")
            query.Append(" 	,PE.NUMERO")
            query.Append(" 	,PE.ID_PROCESSOLICITATORIO")
            query.Append(" 	,PE.CD_FORNECEDOR")
            query.Append(" 	,PE.DATA")
            query.Append(" 	,PE.DATA_PAGAMENTO")
            query.Append(" 	,PE.ORDEM")
            ' Only the type's CODIGO is exposed. The inner join also drops pedidos whose type row
            ' is missing.
            query.Append(" 	,PET.CODIGO AS CODIGO_TIPO_PEDIDO_EMPENHO")
            query.Append(" 	,PED.ID AS ID_PEDIDO_EMPENHO_DESPESA")
            query.Append(" 	,PED.ID_DESPESA")
            query.Append(" 	,PED.ID_CODIGOAPLICACAO")
            query.Append(" 	,PED.ID_FONTERECURSO")
            query.Append(" 	,PT.ID AS ID_PEDIDO_EMPENHO_TABELA")
            query.Append(" 	,PT.ID_TABELA_PRECO_ITEM")
            query.Append(" 	,PT.QUANTIDADE")
            query.Append(" 	,PT.VALOR_UNITARIO")
            query.Append(" 	,PT.LOTE ")
            query.Append(" 	,PT.NUMERO_ITEM ")
            query.Append(" FROM PEDIDO_EMPENHO PE ")
            query.Append("  INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
            query.Append("  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID")
            query.Append("  INNER JOIN PEDIDO_EMPENHO_TABELA PT ON PT.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")

        End Sub

    End Class

End Namespace
