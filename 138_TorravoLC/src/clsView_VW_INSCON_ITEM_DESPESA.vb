''' <summary>
''' Builds a flat SQL select that pairs each item-despesa link with its item's lot, material and
''' quantity fields and with its despesa's budget keys. Both joins are inner, so a link whose item
''' or despesa row is absent yields no row, and no occurrence data is read.
''' </summary>
Public Class clsView_VW_INSCON_ITEM_DESPESA : Inherits Global.[AS].Comum.clsViewBase
    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)
        query.Append("select")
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
        query.Append("  ICDesp.ID_CODIGOAPLICACAO")
        query.Append("from InsCon_Item_Despesa ICItemDesp")
        ' ID_PROCESSOLICITATORIO comes from the item, not from the despesa.
        query.Append("inner join InsCon_Item ICItem on ICItem.ID = ICItemDesp.ID_INSCON_ITEM")
        query.Append("inner join InsCon_Despesa ICDesp On ICDesp.ID = ICItemDesp.ID_INSCON_DESPESA")
    End Sub
End Class
