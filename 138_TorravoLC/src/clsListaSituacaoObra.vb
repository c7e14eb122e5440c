' Typed list of clsSituacaoObraObj items that starts empty, with OrdenaPadrao overridden by an
' empty body.
Imports [AS].Comum

Public Class clsListaSituacaoObra
    Inherits clsListaObj(Of clsSituacaoObraObj)

    Public Sub New()
        MyBase.New(New List(Of clsSituacaoObraObj))
    End Sub

    Public Overrides Sub OrdenaPadrao()
    End Sub
End Class
