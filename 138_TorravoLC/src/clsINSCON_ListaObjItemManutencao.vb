' Keeps the list of maintenance items, held in glpLista from clsListaObj, with a default ordering
' and status queries that scan the whole list on each call.
Option Strict On
Option Explicit On


Imports System.Collections.Generic
Imports System.Linq
Imports [AS].Comum
Public Class clsINSCON_ListaObjItemManutencao
    Inherits clsListaObj(Of Torravo.LC.clsINSCON_ObjItemManutencao)

#Region " New() "

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjItemManutencao)())
    End Sub

#End Region

#Region " Métodos "
    Public Overrides Sub OrdenaPadrao()
        ' The second OrderBy re-sorts by lot, and LINQ ordering is stable, so items in the same
        ' lot keep item-number order; the result is lot first, then item, stored as a new list.
        MyBase.glpLista = Me.glpLista.OrderBy(Function(x) x.ObjItem.NumeroItem).OrderBy(Function(x) x.ObjItem.NumeroLote).ToList()
    End Sub

    Public Function PossuiItemComStatusEspecifico(pStatus As clsINSCON_ObjItemManutencao.enuStatusItemManutDespesa) As Boolean
        Return Me.glpLista.FindAll(Function(x As clsINSCON_ObjItemManutencao) x.Status = pStatus).Count > 0
    End Function
    Public Function RetornaItensComAjustePendente() As List(Of clsINSCON_ObjItemManutencao)
        Return Me.glpLista.FindAll(Function(x) x.Status = clsINSCON_ObjItemManutencao.enuStatusItemManutDespesa.AjustePendente)
    End Function
#End Region

End Class
