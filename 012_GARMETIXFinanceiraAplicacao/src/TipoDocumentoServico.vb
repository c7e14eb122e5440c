' Returns TipoDocumento entries as AutoMapper-mapped view models, by integer code through the DAO
' or through the shared search routine over the DAO's query. Provider, factory and DAO are Shared
' fields. A constructor called with the mock flag rebuilds them from the DataProviderMock
' configuration entry for all instances, and Dispose disposes the same DAO.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class TipoDocumentoServico
    Implements ITipoDocumentoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared tipoDocumentoDAO As Dados.ITipoDocumentoDao = factory.TipoDocumentoDao

    ''' <summary>
    ''' disposing is ignored; the Shared DAO is disposed on every call.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        tipoDocumentoDAO.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements ITipoDocumentoServico.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        ' Instancia o mock apenas para testes
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(
                           System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value.ToString()

            factory = DaoFactories.GetFactory(provider)
            tipoDocumentoDAO = factory.TipoDocumentoDao
        End If

        AutoMapperConfig.InicializarAutoMapperTipoDocumento()
    End Sub

    Public Function Obter(ByVal parCodigo As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As TipoDocumentoViewModel Implements ITipoDocumentoServico.Obter
        ' The DAO result is mapped as it is, with no check of parCodigo beforehand.
        Dim vlTipoDocumento As Dominio.TipoDocumento = tipoDocumentoDAO.Obter(parCodigo, parDataBaseMovto)
        Return AutoMapper.Mapper.Map(Of Dominio.TipoDocumento, TipoDocumentoViewModel)(vlTipoDocumento)
    End Function

    Public Function Consultar(parDataBaseMovto As DAODatabase) As TipoDocumentoViewModel Implements ITipoDocumentoServico.Consultar
        Dim vlTipoDocumentoTO As New TipoDocumentoViewModel()
        Dim vlParamPesquisa As Utils.ParametroPesquisaTabela
        Dim vlParada As Boolean
        ' The connection comes from parDataBaseMovto.Connect and the SQL from the DAO; the
        ' remaining literals and 8000 are passed unchanged.
        vlParamPesquisa = New Utils.ParametroPesquisaTabela(parDataBaseMovto.Connect, tipoDocumentoDAO.ObterSQLConsulta(), "Tipo de Documento", "SOMENTEPADRAO", "@Codigo Descricao", "Codigo Descricao", "[Código] [Descrição]", "7 40", 8000)
        vlParada = Utils.PesquisaTabela.fugExecutaTelaConsulta(Of TipoDocumentoViewModel)(vlParamPesquisa, vlTipoDocumentoTO)
        ' fugExecutaTelaConsulta works on the view model created above; a False return yields
        ' Nothing instead of that instance.
        If Not vlParada Then
            Return Nothing
        End If

        Return vlTipoDocumentoTO
    End Function

End Class
