' Maps a CampoBaseDadosViewModel to a CampoBaseDados domain object with AutoMapper, then hands it
' to a DAO that adds or updates it in the database passed in. The provider name, the DAO factory
' and the DAO live in Shared fields, so every instance uses the same DAO. The constructor must run
' before Adicionar or Atualizar, because it sets up the AutoMapper mapping.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary
Imports System.Configuration
Imports System.Reflection

Partial Public Class CampoBaseDadosServico : Implements ICampoBaseDadosServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared campoBaseDadosDao As ICampoBaseDadosDao = factory.CampoBaseDadosDao

    ' Dispose
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        campoBaseDadosDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With the mock flag, this reads the provider name from the DataProviderMock app setting in
    ''' the executing assembly's config file. It then rebuilds the Shared factory and DAO, and every
    ''' instance of the class uses them from then on.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location) _
                .AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            campoBaseDadosDao = factory.CampoBaseDadosDao
        End If
        AutoMapperConfig.InicializarAutoMapperCampoBaseDados()
    End Sub

    Public Function Adicionar(ByVal parCampoBaseDados As CampoBaseDadosViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ICampoBaseDadosServico.Adicionar
        Dim campoBaseDados As CampoBaseDados = AutoMapper.Mapper.Map(Of CampoBaseDadosViewModel, CampoBaseDados)(parCampoBaseDados)
        Return campoBaseDadosDao.Adicionar(campoBaseDados, parDataBasePPA)
    End Function

    Public Function Atualizar(ByVal parCampoBaseDados As CampoBaseDadosViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ICampoBaseDadosServico.Atualizar
        Dim campoBaseDados As CampoBaseDados = AutoMapper.Mapper.Map(Of CampoBaseDadosViewModel, CampoBaseDados)(parCampoBaseDados)
        Return campoBaseDadosDao.Atualizar(campoBaseDados, parDataBasePPA)
    End Function

End Class
