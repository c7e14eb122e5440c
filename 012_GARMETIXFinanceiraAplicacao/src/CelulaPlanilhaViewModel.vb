''' <summary>
''' Wraps one spreadsheet cell value together with whether the user may edit it.
''' </summary>
Public Class CelulaPlanilhaViewModel
    Public Property Editavel() As Boolean
    Public Property Valor As Object

    Public Sub New(parValor As Object, parEditavel As Boolean)
        Valor = parValor
        Editavel = parEditavel
    End Sub

End Class
