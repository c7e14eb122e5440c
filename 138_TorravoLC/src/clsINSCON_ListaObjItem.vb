' Typed list of items whose default order is by item number, then by lot number.
Imports [AS].Comum

Public Class clsINSCON_ListaObjItem
    Inherits clsListaObj(Of clsINSCON_ObjItem)

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjItem))
    End Sub

    ''' <summary>
    ''' Builds a new sorted list and replaces glpLista with it, so existing references to the old
    ''' list stay unsorted.
    ''' </summary>
    Public Overrides Sub OrdenaPadrao()
        MyBase.glpLista = (From x As clsINSCON_ObjItem In MyBase.glpLista _
                           Order By x.NumeroItem, x.NumeroLote).ToList
    End Sub

End Class
