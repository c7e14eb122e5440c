''' <summary>
''' Carries the system directory settings read by DadosDao: file paths, credentials, web service
''' address and management unit code. anoContabil and nrLinhaBloco are exposed as strings but stored
''' as Integer, so each value is converted on assignment: "02016" reads back as "2016".
''' </summary>
Public Class Dados
    Property enderecoArquivoXML As String
    Property enderecoArquivoEnvio As String
    Property anoContabil As String
        Set(value As String)
            _anoContabil = value
        End Set
        Get
            Return _anoContabil
        End Get
    End Property
    Private _anoContabil As Integer

    Property nrLinhaBloco As String
        Set(value As String)
            _nrLinhaBloco = value
        End Set
        Get
            Return _nrLinhaBloco
        End Get
    End Property
    Private _nrLinhaBloco As Integer

    Property dsUsuario As String
    Property UsuarioCI As String
    Property dsSenha As String
    Property SenhaCI As String
    Property dsEnderecoWS As String
    Property UnidadeGestoraTCE As String
        Get
            Return _unidadeGestoraTCE
        End Get
        Set(value As String)
            _unidadeGestoraTCE = value
        End Set
    End Property
    Private _unidadeGestoraTCE As String
    Private [Async] As Object
End Class
