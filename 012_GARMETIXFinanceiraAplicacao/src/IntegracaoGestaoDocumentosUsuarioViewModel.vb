''' <summary>
''' Holds a user's name, email, sector code, Perfil and CPF, with no logic.
''' </summary>
Public Class IntegracaoGestaoDocumentosUsuarioViewModel
    Public Property Nome As String
    Public Property Email As String
    Public Property CodigoSetor As Integer
    Public Property Perfil As String
    Public Property CPF As String
End Class
