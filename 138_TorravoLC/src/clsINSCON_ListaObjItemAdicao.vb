' Typed list of addition items, sorted by the item and lot numbers of each wrapped item.
Imports [AS].Comum

Public Class clsINSCON_ListaObjItemAdicao
    Inherits clsListaObj(Of clsINSCON_ObjItemAdicao)

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjItemAdicao))
    End Sub

    Public Overrides Sub OrdenaPadrao()
        ' Reads through each element's Item, which must not be Nothing when sorting.
        MyBase.glpLista = (From x As clsINSCON_ObjItemAdicao In MyBase.glpLista _
                           Order By x.Item.NumeroItem, x.Item.NumeroLote).ToList
    End Sub
End Class
