' Returns the ValoresEmpenho data identified by parcdUnidadeGestora, pardtAnoEmissao and
' parnrEmpenho as a view model, read from a DAO supplied by a provider-specific factory and mapped
' with AutoMapper. The provider, factory and DAO are Shared fields that start on the "ado.net"
' provider. The constructor can switch all three to the provider named by the DataProviderMock
' setting, and Dispose disposes that shared DAO.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ValoresEmpenhoServico : Implements IValoresEmpenhoServico

    Private Shared provider As String = "ado.net"

    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared valoresEmpenhoDao As IValoresEmpenhoDAO = factory.ValoresEmpenhoDao

    ''' <summary>
    ''' Passing True rebinds the Shared fields for all instances; the AutoMapper setup for
    ''' ValoresEmpenho runs on every construction.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            valoresEmpenhoDao = factory.ValoresEmpenhoDao
        End If

        AutoMapperConfig.InicializaAutoMapperValoresEmpenho()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        valoresEmpenhoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(ByVal parcdUnidadeGestora As Int16, ByVal pardtAnoEmissao As Int16,
        ByVal parnrEmpenho As String, ByVal parDataBaseMovto As DAODatabase) As ValoresEmpenhoViewModel _
        Implements IValoresEmpenhoServico.Obter

        ' The DAO result is mapped straight to the view model.
        Return _
            Mapper.Map(Of ValoresEmpenho, ValoresEmpenhoViewModel)(valoresEmpenhoDao.Obter(parcdUnidadeGestora,
                                                                                    pardtAnoEmissao,
                                                                                    parnrEmpenho, parDataBaseMovto))
    End Function
End Class
