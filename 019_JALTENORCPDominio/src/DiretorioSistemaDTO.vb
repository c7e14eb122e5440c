''' <summary>
''' Holds the address of a REST web service API, a unit code and user credentials. The four-argument
''' constructor fills all four properties at once.
''' </summary>
Public Class DiretorioSistemaDTO
    Public Property DS_ENDERECO_WEB_SERVICE_API_REST() As String
    Public Property CODIGO_UNIDADE_GESTORA_TCE() As String
    Public Property DS_USUARIO() As String
    Public Property DS_SENHA() As String

    ''' <summary>
    ''' Leaves all four properties Nothing, so callers must set each one by property.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal dsEnderecoWSAPIREST As Integer, _
                   ByVal cdUnidadeGestoraTCE As String, _
                   ByVal dsUsuario As String, _
                   ByVal dsSenha As String)

        DS_ENDERECO_WEB_SERVICE_API_REST = dsEnderecoWSAPIREST
        CODIGO_UNIDADE_GESTORA_TCE = cdUnidadeGestoraTCE
        DS_USUARIO = dsUsuario
        DS_SENHA = dsSenha

    End Sub
End Class
