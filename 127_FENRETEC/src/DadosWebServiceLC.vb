''' <summary>
''' Every property is Shared in a MustInherit class, so the values, web service credentials
''' included, form one process-wide store that keeps each value until it is overwritten.
''' </summary>
Public MustInherit Class DadosWebServiceLC

    Public Shared Property codigoUG As Integer
    Public Shared Property caminhoGeracao As String
    Public Shared Property caminhoWebService As String
    Public Shared Property usuarioWebService As String
    Public Shared Property senhaUsuarioWebService As String
    Public Shared Property nrLinhaBloco As Long
    Public Shared Property unidadeGestoraTCE As Integer
    Public Shared Property usuarioCI As String
    Public Shared Property senhaCI As String

End Class
