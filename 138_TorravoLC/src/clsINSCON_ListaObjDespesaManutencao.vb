' Wraps a list of clsINSCON_ObjDespesaManutencao with sorting, totals and selection helpers, all
' working on the inherited glpLista.
Option Explicit On
Option Strict On

Public Class clsINSCON_ListaObjDespesaManutencao
    Inherits Global.[AS].Comum.clsListaObj(Of clsINSCON_ObjDespesaManutencao)

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjDespesaManutencao))
    End Sub

    Public Overrides Sub OrdenaPadrao()
        ' Replaces glpLista with a new list sorted by expense code in ascending order. Any
        ' reference held to the old list keeps its previous order.
        Me.glpLista = (From OBJ As clsINSCON_ObjDespesaManutencao In Me.glpLista Order By OBJ.ObjDespesa.CodigoDespesa).ToList
    End Sub

    Public Function SomaSaldo() As Decimal
        ' An empty list sums to 0.
        Return Me.glpLista.Sum(Function(X As clsINSCON_ObjDespesaManutencao) X.Saldo)
    End Function

    Public Function RetornaListaSelecionados() As List(Of clsINSCON_ObjDespesaManutencao)
        ' Together with RetornaListaNaoSelecionados, this splits the items in two by Selecionado.
        ' Both return new lists holding the same objects.
        Return Me.glpLista.FindAll(Function(x As clsINSCON_ObjDespesaManutencao) x.Selecionado)
    End Function

    Public Function RetornaListaNaoSelecionados() As List(Of clsINSCON_ObjDespesaManutencao)
        Return Me.glpLista.FindAll(Function(x As clsINSCON_ObjDespesaManutencao) Not x.Selecionado)
    End Function

    Public Function PossuiDespesa(pDespesa As clsINSCON_ObjDespesaManutencao) As Boolean
        ' Depends on the element's Equals, so what counts as the same expense is decided by that
        ' class. Find yields Nothing when no element matches.
        Return Me.glpLista.Find(Function(x As clsINSCON_ObjDespesaManutencao) x.Equals(pDespesa)) IsNot Nothing
    End Function

    Public Function RetornaListaDespesaOrigem(pDespesa As clsINSCON_ObjDespesaManutencao) As List(Of clsINSCON_ObjDespesaManutencao)
        Return Me.glpLista.FindAll(Function(x As clsINSCON_ObjDespesaManutencao) x.EhDespesaOrigem(pDespesa))
    End Function


    Public Sub DesmarcaSelecaoTodos()
        For Each DespManu In Me.glpLista
            DespManu.Selecionado = False
        Next
    End Sub


End Class
