' Looks up application codes through a DAO, maps them to view models, and opens a lookup screen
' where the user picks one. The factory and DAO are Shared. They are built once from the "ado.net"
' provider when the type is first used. An instance constructed with the mock flag replaces them
' for every instance. Every constructor also sets up the AutoMapper mappings that Obter and
' ObterPorCodigoAplicacao depend on.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils


Public Class CodigoAplicacaoServico : Implements ICodigoAplicacaoServico
    ''' <summary>
    ''' Shared initialisers run in declaration order, so this default must stay above the factory
    ''' and DAO fields that read it.
    ''' </summary>
    Private Shared provider As String = "ado.net"

#Region "Protected methods"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared codigoAplicacaoDAO As ICodigoAplicacaoDAO = factory.CodigoAplicacaoDao

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the Shared DAO whatever the flag is, so every other instance is left holding
        ' that same disposed DAO.
        codigoAplicacaoDAO.Dispose()

    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' The config file of the executing assembly must contain a DataProviderMock entry; if
            ' the key is missing, the indexer yields Nothing and reading Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            ' Neste ponto é criado a fábrica na qual vai possibilitar a criação de um objeto de persistência DAO.
            ' Esta fábrica poderá ser a de persistência em XM, ADO.net.... 
            factory = DaoFactories.GetFactory(provider)

            ' A fábrica, do provedor escolhido, apresentará métodos de criação de objetos DAO.
            codigoAplicacaoDAO = factory.CodigoAplicacaoDao
        End If
        ' Runs on every construction, mock or not, so the mappings exist before any Obter call.
        AutoMapperConfig.InicializaAutoMapperCodigoAplicacao()
    End Sub


#End Region

    Public Function Obter(parID As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel Implements ICodigoAplicacaoServico.Obter
        Return AutoMapper.Mapper.Map(Of CodigoAplicacao, CodigoAplicacaoViewModel)(codigoAplicacaoDAO.Obter(parID, parDataBaseMovto))
    End Function

    Public Function ObterPorCodigoAplicacao(parCdAplicacao As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel Implements ICodigoAplicacaoServico.ObterPorCodigoAplicacao
        Return AutoMapper.Mapper.Map(Of CodigoAplicacao, CodigoAplicacaoViewModel)(codigoAplicacaoDAO.ObterPorCodigoAplicacao(parCdAplicacao, parDataBaseMovto))
    End Function


    Public Function Consultar(parcdUG As Short, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel Implements ICodigoAplicacaoServico.Consultar
        Dim cod As New CodigoAplicacaoViewModel
        ' The consultation SQL comes from the DAO for the given UG. When fugExecutaTelaConsulta
        ' returns False the caller gets Nothing, not the empty view model; otherwise it gets cod
        ' as filled by that call.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of CodigoAplicacaoViewModel)(New ParametroPesquisaTabela(parDataBaseMovto.Connect _
                                            , codigoAplicacaoDAO.ObterSQLConsulta(parcdUG) _
                                            , ParametrosSistema.DescricaoCodigoAplicacao _
                                            , "CodigoAplicacao" _
                                            , "@Codigo Descricao" _
                                            , "Codigo Descricao" _
                                            , "[Código] [Descrição]" _
                                            , "10 52" _
                                            , 8000.0F _
                                            ), cod) Then
            Return Nothing
        End If

        Return cod
    End Function

End Class
