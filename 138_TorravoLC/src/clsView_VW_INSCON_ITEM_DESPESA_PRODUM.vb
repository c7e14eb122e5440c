''' <summary>
''' Builds the same item-despesa select as the plain item-despesa view and adds the product's
''' description and type and its unit of measure, reached through the item's material code. All four
''' joins are inner, so the view leaves out any link whose item, despesa, product or unit row is
''' absent.
''' </summary>
Public Class clsView_VW_INSCON_ITEM_DESPESA_PRODUM : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        query.Append("Select")
        query.Append("  ICItemDesp.ID,")
        query.Append("  ICItemDesp.ID_INSCON_ITEM,")
        query.Append("  ICItemDesp.ID_INSCON_DESPESA,")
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
        query.Append("  ICDesp.ID_DESPESA,")
        query.Append("  ICDesp.ID_FONTERECURSO,")
        query.Append("  ICDesp.ID_CODIGOAPLICACAO,")
        query.Append("  P.daMaterial As DESCRICAO_MATERIAL,")
        query.Append("  P.tpMaterial As TIPO_MATERIAL,")
        query.Append("  UM.dsUnidadeMedida As DESCRICAO_UNIDADE_MEDIDA,")
        query.Append("  UM.sgUnidadeMedida As SIGLA_UNIDADE_MEDIDA")
        query.Append("from InsCon_Item_Despesa ICItemDesp")
        query.Append("INNER JOIN INSCON_ITEM ICItem On ICItem.ID = ICItemDesp.ID_INSCON_ITEM")
        query.Append("INNER JOIN INSCON_DESPESA ICDesp On ICDesp.ID = ICItemDesp.ID_INSCON_DESPESA")
        ' Matches on the material code rather than an ID, so if several PRODUTO rows share a
        ' cdMaterial, the link appears once for each of them.
        query.Append("INNER JOIN PRODUTO P On P.cdMaterial = ICItem.CODIGO_MATERIAL")
        ' The unit is reached only through the product, so an item's unit is always its product's
        ' unit.
        query.Append("INNER JOIN UNIDADEMEDIDA UM On UM.cdUnidadeMedida = P.cdUnidadeMedida")

    End Sub

End Class
