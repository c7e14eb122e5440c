' Converts apropriação records between the view model and the domain entity and hands them to a
' DAO obtained from a provider factory. The provider, factory and DAO are Shared fields, so every
' instance uses the same DAO. The constructor may swap that DAO for a configured one, and it
' registers the AutoMapper maps that each method relies on. Each method receives the DAODatabase
' connection from the caller and passes it to the DAO.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio


''' <summary>
''' Implementação da ação de negócio de apropriação
''' </summary>
''' <remarks></remarks>
Public Class IntegracaoGPApropriacaoServico
    Implements IIntegracaoGPApropriacaoServico

    ''' <summary>
    ''' Shared, so a constructor call that replaces these values changes them for every existing and
    ''' later instance; a later call with dataProviderMock False does not restore "ado.net".
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared integracaoGPApropriacaoDao As IIntegracaoGPApropriacaoDao = factory.IntegracaoGPApropriacaoDao

    ''' <summary>
    ''' Disposes the Shared DAO, which every instance of this class uses.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        integracaoGPApropriacaoDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IIntegracaoGPApropriacaoServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Construtor da ação de negócio de APROPRIACAO
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' When True, the provider name is read from the "DataProviderMock" app setting in the
        ' executing assembly's configuration file, and the factory and DAO are rebuilt from it.
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            integracaoGPApropriacaoDao = factory.IntegracaoGPApropriacaoDao
        End If
        ' Runs on every construction; the Mapper.Map calls below need these maps registered first.
        Call AutoMapperConfig.InicializarAutoMapperIntegracaoGPApropriacao()
    End Sub

    ''' <summary>
    ''' Cria uma apropriação
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Adicionar(ByVal parApropriacao As IntegracaoGPApropriacaoViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoServico.Adicionar
        Dim apropriacao As IntegracaoGPApropriacao
        apropriacao = AutoMapper.Mapper.Map(Of IntegracaoGPApropriacaoViewModel, IntegracaoGPApropriacao)(parApropriacao)
        ' Validation runs on the mapped entity, not on the view model, so it uses the entity's
        ' rules and its Erros list.
        If Not apropriacao.EhValido Then
            Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(apropriacao.Erros)
        End If
        ' The DAO's Boolean result is passed through unchanged: False from the DAO gives False
        ' here, and anything else gives True.
        If Not integracaoGPApropriacaoDao.Adicionar(apropriacao, parDataBasePPA) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Obtém todas as apropriações
    ''' </summary>
    ''' <param name="parDataBasePPA">Objeto com a conexão</param>
    ''' <returns>Retorna uma lista de apropriações</returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoViewModel) Implements IIntegracaoGPApropriacaoServico.ObterTodos
        Dim apropriacoes As ICollection(Of IntegracaoGPApropriacao)
        apropriacoes = integracaoGPApropriacaoDao.ObterTodos(parDataBasePPA)
        Dim apropriacoesVM As List(Of IntegracaoGPApropriacaoViewModel) = New List(Of IntegracaoGPApropriacaoViewModel)
        ' A Nothing result from the DAO gives an empty list rather than Nothing, so callers can
        ' always enumerate it.
        If Not apropriacoes Is Nothing Then
            For Each apropriacao In apropriacoes
                apropriacoesVM.Add(AutoMapper.Mapper.Map(Of IntegracaoGPApropriacao, IntegracaoGPApropriacaoViewModel)(apropriacao))
            Next
        End If
        Return apropriacoesVM
    End Function

    ''' <summary>
    ''' Busca apropriação por código
    ''' </summary>
    ''' <param name="parCodigo">Código da apropriação</param>
    ''' <param name="parDataBasePPA">Conexão</param>
    ''' <returns>Retorna uma apropriação</returns>
    ''' <remarks></remarks>
    Public Function ObterPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoViewModel Implements IIntegracaoGPApropriacaoServico.ObterPorCodigo
        ' The DAO result is mapped directly, with no null check in this method.
        Return AutoMapper.Mapper.Map(Of IntegracaoGPApropriacao, IntegracaoGPApropriacaoViewModel)(integracaoGPApropriacaoDao.ObterPorCodigo(parCodigo, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Busca apropriação por Id
    ''' </summary>
    ''' <param name="parID">ID da apropriação</param>
    ''' <param name="parDataBasePPA">Conexão</param>
    ''' <returns>Retorna uma apropriação</returns>
    ''' <remarks></remarks>
    Public Function ObterPorId(ByVal parID As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoViewModel Implements IIntegracaoGPApropriacaoServico.ObterPorId
        Return AutoMapper.Mapper.Map(Of IntegracaoGPApropriacao, IntegracaoGPApropriacaoViewModel)(integracaoGPApropriacaoDao.ObterPorId(parID, parDataBasePPA))
    End Function

End Class
