' Typed list of clsMedicaoObraObj items over clsListaObj that starts empty and can total the
' items' Valor amounts.
Imports [AS].Comum

Public Class clsListaMedicaoObra
    Inherits clsListaObj(Of clsMedicaoObraObj)

    Public Sub New()
        MyBase.New(New List(Of clsMedicaoObraObj))
    End Sub

    Public Overrides Sub OrdenaPadrao()
    End Sub

    Public Function ValorTotal() As Decimal
        ' The sum runs over the current items. An empty list gives zero.
        Return glpLista.Sum(Function(x) x.Valor)
    End Function

End Class
