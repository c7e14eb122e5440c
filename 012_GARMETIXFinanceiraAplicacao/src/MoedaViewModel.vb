''' <summary>
''' A moeda (Dominio.Moeda) na tela.
''' </summary>
Public Class MoedaViewModel

    Public Property Id As Integer
    Public Property Nome As String
    Public Property Simbolo As String
    Public Property UtilizaCotacao As Char

End Class
