''' <summary>
''' Captures one outbound call and its outcome: the authentication id and token, dispatch date, call
''' type, endpoint, and the body, header and query sent, then queue status and the response's status
''' code, description and body.
''' </summary>
Public Class RetornoTCEJson

    Public Property id As String

    Public Property idAutenticacao As String

    Public Property idRetorno As String

    Public Property tokenAutenticacao As String

    Public Property dataDisparoEnvio As String

    Public Property tipoChamada As String

    Public Property endpointChamada As String

    Public Property bodyChamada As String

    Public Property headerChamada As String

    Public Property queryChamada As String

    Public Property statusFila As String

    Public Property descricaoStatusResponse As String

    Public Property codigoStatusResponse As String

    Public Property bodyResponse As String

End Class
