' Maps an item view model to its entity, sets a blank NumeroEmpenho to six zeros and stores the
' entity through a DAO obtained from a Shared factory.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Class ItensChequeBorderoServico
    Implements IItensChequeBorderoServico

    ''' <summary>
    ''' Shared across instances: the ado.net provider is used from type initialisation, and a
    ''' constructor called with dataProviderMock True replaces the factory and DAO for every
    ''' instance, using the DataProviderMock setting.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared itensChequeBorderoDao As IItensChequeBorderoDao = factory.ItensChequeBorderoDao

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the Shared DAO, which every instance of the class uses.
        itensChequeBorderoDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            itensChequeBorderoDao = factory.ItensChequeBorderoDao
        End If

        ' The mapping is set up on every construction, so Adicionar can call Mapper.Map
        ' afterwards.
        AutoMapperConfig.InicializarAutoMapperItensChequeBordero()
    End Sub

    Public Function Adicionar(parItem As ItensChequeBorderoViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements IItensChequeBorderoServico.Adicionar
        Dim itenChequeBordero As ItensChequeBordero = AutoMapper.Mapper.Map(Of ItensChequeBorderoViewModel, ItensChequeBordero)(parItem)

        ' Nothing, empty and whitespace-only values all become "000000" before the insert; any
        ' other value is stored as mapped.
        If (String.IsNullOrWhiteSpace(itenChequeBordero.NumeroEmpenho)) Then
            itenChequeBordero.NumeroEmpenho = "000000"
        End If

        Return itensChequeBorderoDao.Adicionar(itenChequeBordero, parDataBaseMovto)
    End Function
End Class
