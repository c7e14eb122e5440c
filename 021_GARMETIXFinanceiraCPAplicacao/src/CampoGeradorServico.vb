' Provides the application service for CampoGerador records: it converts view models to domain
' entities with AutoMapper, checks them, and hands them to a DAO taken from a factory. The
' provider name, factory and DAO are Shared, so every instance uses the same DAO. Constructing
' with dataProviderMock = True replaces that DAO for all instances with one from the
' "DataProviderMock" app setting. The constructor also runs the AutoMapper setup that the Map
' calls in every method depend on, so an instance must be built before any method is used.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class CampoGeradorServico
    Implements ICampoGeradorServico, IDisposable

    ''' <summary>
    ''' These are initialised once per type with the "ado.net" factory, and any later instance built
    ''' with the mock flag replaces them for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared campoGeradorDao As ICampoGeradorDao = factory.CampoGeradorDao

    Protected Overridable Sub Dispose(disposing As Boolean)
        campoGeradorDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '''<param name=“dataProviderMock”>Informa se é para utilizar o mock ou ado.</param>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            ' Reads the provider name from the executing assembly's own configuration file, not
            ' from the host application's config.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            campoGeradorDao = factory.CampoGeradorDao
        End If

        'Configuração do AutoMapper
        AutoMapperConfig.InicializarAutoMapperCampoGerador()
    End Sub

    ''' <summary>
    ''' Maps the view model to a CampoGerador, hands any validation errors from EhValido/Erros to
    ''' the exception helper, then returns the DAO's insert result.
    ''' </summary>
    Public Function Adicionar(ByVal parCampo As CampoGeradorViewModel, ByVal parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorServico.Adicionar

        'Mapeador do AutoMapper
        Dim moCampo As CampoGerador = Mapper.Map(Of CampoGeradorViewModel, CampoGerador)(parCampo)

        'Criticando a entidade
        If (moCampo.EhValido = False) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(moCampo.Erros)
        End If

        ' The result of this call is the method's result: False when the DAO reports failure, True
        ' otherwise.
        If (Not campoGeradorDao.Adicionar(moCampo, parDatabasePPA)) Then
            Return False
        End If

        Return True
    End Function

    Public Function Atualizar(ByVal parCampo As CampoGeradorViewModel, ByVal parDatabasePPA As DAODatabase) As Boolean Implements ICampoGeradorServico.Atualizar

        'Mapeador do AutoMapper
        Dim moCampo As CampoGerador = Mapper.Map(Of CampoGeradorViewModel, CampoGerador)(parCampo)

        'Criticando a entidade
        If (moCampo.EhValido = False) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(moCampo.Erros)
        End If

        If (Not campoGeradorDao.Atualizar(moCampo, parDatabasePPA)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Looks the record up by code in the given database and maps the DAO result back to a view
    ''' model.
    ''' </summary>
    Public Function Obter(ByVal parCodigo As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase) As CampoGeradorViewModel Implements ICampoGeradorServico.Obter
        'Mapeador do AutoMapper
        Return Mapper.Map(Of CampoGerador, CampoGeradorViewModel)(campoGeradorDao.Obter(parCodigo, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Same as the code-only lookup, but also passes the vigência date to the DAO to select the
    ''' record.
    ''' </summary>
    Public Function Obter(parCodigo As Integer, parVigencia As Date, parDatabasePPA As DAODatabase) As CampoGeradorViewModel Implements ICampoGeradorServico.Obter
        'Mapeador do AutoMapper
        Return Mapper.Map(Of CampoGerador, CampoGeradorViewModel)(campoGeradorDao.Obter(parCodigo, parVigencia, parDatabasePPA))
    End Function

    ''' <summary>
    ''' The deletion is delegated straight to the DAO, with no mapping or validation step, and its
    ''' Boolean result is returned.
    ''' </summary>
    Public Function Excluir(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean Implements ICampoGeradorServico.Excluir
        Return campoGeradorDao.Excluir(parCodigo, parDataBasePPA)
    End Function
End Class
