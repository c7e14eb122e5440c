''' <summary>
''' Timeline item tied to one IdObra, inheriting clsItemLinhaTempo, whose child item list starts
''' empty.
''' </summary>
Public Class clsItemLinhaTempoObra
    Inherits clsItemLinhaTempo

    Public Property IdObra As Integer
    Public Property ListaItens As List(Of clsItemLinhaTempo)

    Sub New(ByVal aIdObra As Integer)
        ListaItens = New List(Of clsItemLinhaTempo)()
        IdObra = aIdObra
    End Sub

End Class
