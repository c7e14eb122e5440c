' Returns OpcaoSimNao options by string code as AutoMapper-mapped view models, and offers the
' shared search routine for picking one. Obter goes from the DAO to the mapper. Consultar hands
' the DAO's query and the caller's connection to Utils.PesquisaTabela and returns the view model
' filled there, or Nothing. The DAO sits in a Shared field used by all instances. The constructor
' replaces it when the mock flag is set, and Dispose disposes it.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class OpcaoSimNaoServico
    Implements IOpcaoSimNaoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared opcaoSimNaoDAO As Dados.IOpcaoSimNaoDao = factory.OpcaoSimNaoDao

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        opcaoSimNaoDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IOpcaoSimNaoServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the flag set, the provider name comes from the DataProviderMock setting of the
    ''' executing assembly's configuration file, and the Shared factory and DAO are rebuilt from it.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            opcaoSimNaoDAO = factory.OpcaoSimNaoDao
        End If

        AutoMapperConfig.InicializarAutoMapperOpcaoSimNao()
    End Sub

    Public Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As OpcaoSimNaoViewModel Implements IOpcaoSimNaoServico.Obter
        Dim vlOpcao As Dominio.OpcaoSimNao = opcaoSimNaoDAO.Obter(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.OpcaoSimNao, OpcaoSimNaoViewModel)(vlOpcao)
    End Function

    Public Function Consultar(parDataBaseMovto As DAODatabase) As OpcaoSimNaoViewModel Implements IOpcaoSimNaoServico.Consultar
        Dim vlOpcaoSimNaoTO As New OpcaoSimNaoViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' Apart from the DAO's SQL, these literal arguments are the same ones
        ' TipoDespesaRPPSServico.Consultar passes.
        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBaseMovto.Connect, opcaoSimNaoDAO.ObterSQLConsulta(), "Opção", "SOMENTEPADRAO", "@Codigo Descricao", "Codigo Descricao", "[Código] [Descrição]", "7 40", 8000)
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of OpcaoSimNaoViewModel)(vlParamPesquisa, vlOpcaoSimNaoTO)
        ' A False result from the search discards the view model and returns Nothing.
        If Not vlParada Then
            Return Nothing
        End If

        Return vlOpcaoSimNaoTO
    End Function

End Class
