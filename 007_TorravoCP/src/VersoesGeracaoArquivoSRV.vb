''' <summary>
''' Thin service over VersoesGeracaoArquivoDAO that remembers one natureza origem: Inicializar
''' stores it and ObterVersoesGeracaoArquivo reads with it, so Inicializar must run first or the
''' enum's default value is used. Gravar ignores the stored origin and saves by the IDSistemaOrigem
''' inside the object passed in, each call using a new DAO.
''' </summary>
Public Class VersoesGeracaoArquivoSRV

    Private glfIDSistemaOrigem As enuOrigemNatureza

    Public ReadOnly Property IDSitemaOrigem As Integer
        Get
            Return glfIDSistemaOrigem
        End Get
    End Property

    Public Function Inicializar(parIDSistemaOrigem As enuOrigemNatureza) As Boolean
        glfIDSistemaOrigem = parIDSistemaOrigem
        Inicializar = True
    End Function

    Public Function ObterVersoesGeracaoArquivo() As VersoesGeracaoArquivo
        Dim objVersoesGeracaoArquivoDAO As VersoesGeracaoArquivoDAO
        objVersoesGeracaoArquivoDAO = New VersoesGeracaoArquivoDAO
        ObterVersoesGeracaoArquivo = objVersoesGeracaoArquivoDAO.ObterVersoesGeracaoArquivo(glfIDSistemaOrigem)
    End Function

    Public Function Gravar(parVersoesGeracaoArquivo As VersoesGeracaoArquivo) As Boolean
        Dim objVersoesGeracaoArquivoDAO As VersoesGeracaoArquivoDAO
        objVersoesGeracaoArquivoDAO = New VersoesGeracaoArquivoDAO
        Gravar = objVersoesGeracaoArquivoDAO.Gravar(parVersoesGeracaoArquivo)
    End Function

End Class
