Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao.AutoMapperConfig
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class TipoContratacaoServico
    Implements ITipoContratacaoServico


#Region "Constructor/Dispose"


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        tipoContratacaoDao.Dispose()
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function 'Dispose' doesn't return a value on all code paths
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    Private Shared Provider As String = "ado.net"
    Private Shared factory As IDaoFactory = Dados.DaoFactories.GetFactory(Provider)
    ''' <summary>
    ''' Provider, factory and DAO are Shared. One DAO serves every instance, and Dispose on any
    ''' instance disposes that same DAO.
    ''' </summary>
    Private Shared tipoContratacaoDao As ITipoContratacaoDAO = factory.TipoContratacaoDao

    ''' <summary>
    ''' With dataProviderMock the provider name comes from the DataProviderMock app setting in
    ''' this assembly's own config file. If the key is missing, Settings returns Nothing and
    ''' reading Value throws. The new factory and DAO then replace the Shared ones for all
    ''' instances.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            Dim configFile = System.Reflection.Assembly.GetExecutingAssembly.Location
            Dim config = System.Configuration.ConfigurationManager.OpenExeConfiguration(configFile)
            Provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(Provider)
            tipoContratacaoDao = factory.TipoContratacaoDao
        End If
        ' Runs on every construction, so the AutoMapper maps are set up before Obter calls
        ' Mapper.Map.
        InicializarAutoMapperTipoContratacao()
    End Sub

#End Region


#Region "Methods"


    Public Function Obter(parCodigo As Short, parDataBasePA As VBLibrary.DAODatabase) As TipoContratacaoViewModel Implements ITipoContratacaoServico.Obter
        Return Mapper.Map(Of TipoContratacao, TipoContratacaoViewModel)(tipoContratacaoDao.Obter(parCodigo, parDataBasePA))
    End Function


    Public Function Consultar(parDatabasePA As VBLibrary.DAODatabase) As TipoContratacaoViewModel Implements ITipoContratacaoServico.Consultar
        Dim ret As New TipoContratacaoViewModel
        ' The display arguments pair up by position: headers "[Código] [Nome]" with widths "10
        ' 60".
        Dim paramConsulta As New ParametroPesquisaTabela(parDatabasePA.Connect, tipoContratacaoDao.ObterSQLConsulta, "Tipos de Contratação", "PPATIPOCONTRATACAO", "@Codigo Nome", "Codigo Nome", "[Código] [Nome]", "10 60", 8000)

        ' ret is only meaningful when the dialog returns True. Otherwise the caller gets
        ' Nothing, not an empty view model.
        If PesquisaTabela.fugExecutaTelaConsulta(Of TipoContratacaoViewModel)(paramConsulta, ret) Then
            Return ret
        Else
            Return Nothing
        End If


    End Function

#End Region


End Class
