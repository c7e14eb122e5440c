' Typed list of clsMotivoParalisacaoObraObj items that starts empty, with OrdenaPadrao overridden
' by an empty body.
Imports [AS].Comum

Public Class clsListaMotivoParalisacao
    Inherits clsListaObj(Of clsMotivoParalisacaoObraObj)

    Public Sub New()
        MyBase.New(New List(Of clsMotivoParalisacaoObraObj))
    End Sub

    Public Overrides Sub OrdenaPadrao()
    End Sub
End Class
