' Builds the SQL for a view that pairs each proponente with its credenciamento items and the
' item-object data behind each one: lot, item number, material, quantity and quoted value. One row
' comes out per credenciamento item. Inner joins leave out proponentes without items, and items
' whose ItemObjeto row is missing.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_CREDENCIAMENTO_ITEM_PROP

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("select")
            query.Append(" Proponente.ID as ID_Proponente,")
            query.Append(" Proponente.cdFornecedor,")
            ' Renamed so the process id reads as ID_ProcessoLicitatorio, like the other
            ' credenciamento views.
            query.Append(" Proponente.FK_Processo_Licitatorio as ID_ProcessoLicitatorio,")
            query.Append(" CI.ID as ID_Credenciamento_Item,")
            query.Append(" CI.ID_ItemObjeto,")
            query.Append(" IO.Lote,")
            query.Append(" IO.nrItem,")
            query.Append(" IO.cdMaterial,")
            query.Append(" IO.qtItemObjeto,")
            query.Append(" IO.vlCotacaoItem")
            query.Append("from Proponente")
            query.Append("inner join Credenciamento_Item CI on CI.ID_Proponente = Proponente.ID")
            query.Append("inner join ItemObjeto IO on IO.ID = CI.ID_ItemObjeto")

        End Sub

    End Class

End Namespace
