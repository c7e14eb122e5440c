' Typed list of clsSituacaoExecucaoObraObj items that starts empty, with OrdenaPadrao overridden
' by an empty body.
Imports [AS].Comum

Public Class clsListaSituacaoExecucaoObra
    Inherits clsListaObj(Of clsSituacaoExecucaoObraObj)

    Public Sub New()
        MyBase.New(New List(Of clsSituacaoExecucaoObraObj))
    End Sub

    Public Overrides Sub OrdenaPadrao()
    End Sub
End Class
