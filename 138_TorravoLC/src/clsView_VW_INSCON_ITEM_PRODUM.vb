''' <summary>
''' Builds a select of each INSCON item with its quantity fields, plus the product description, type
''' and unit of measure found through its material code. The inner joins leave out items whose
''' material has no PRODUTO row and items whose product has no UNIDADEMEDIDA row.
''' </summary>
Public Class clsView_VW_INSCON_ITEM_PRODUM : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        query.Append("Select")
        query.Append("  ICItem.ID,")
        query.Append("  ICItem.ID_PROCESSOLICITATORIO,")
        query.Append("  ICItem.ID_TIPO_EXECUCAO,")
        query.Append("  ICItem.NUMERO_LOTE,")
        query.Append("  ICItem.NUMERO_ITEM,")
        query.Append("  ICItem.DESCRICAO_LOTE,")
        query.Append("  ICItem.DESCRICAO_ITEM,")
        query.Append("  ICItem.CODIGO_MATERIAL,")
        query.Append("  ICItem.TIPO_QUANTIDADE,")
        query.Append("  ICItem.QUANTIDADE_MINIMA,")
        query.Append("  ICItem.QUANTIDADE_MAXIMA,")
        query.Append("  P.daMaterial As DESCRICAO_MATERIAL,")
        query.Append("  P.tpMaterial As TIPO_MATERIAL,")
        query.Append("  UM.dsUnidadeMedida As DESCRICAO_UNIDADE_MEDIDA,")
        query.Append("  UM.sgUnidadeMedida As SIGLA_UNIDADE_MEDIDA")
        query.Append("from INSCON_ITEM ICItem")
        ' A material code shared by several products repeats the item once per product.
        query.Append("INNER JOIN PRODUTO P On P.cdMaterial = ICItem.CODIGO_MATERIAL")
        query.Append("INNER JOIN UNIDADEMEDIDA UM On UM.cdUnidadeMedida = P.cdUnidadeMedida")

    End Sub

End Class
