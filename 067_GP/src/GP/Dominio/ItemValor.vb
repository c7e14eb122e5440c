' Plain data holder pairing an integer item with a string value.
Namespace GP.Dominio
Public Class ItemValor
    Public Property Item As Integer
    Public Property Valor As String
End Class
End Namespace
