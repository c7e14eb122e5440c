' Wraps the OrdemCronologicaCampoOrdenacao DAO for the application layer, following the same map,
' validate, persist and map-back sequence for writes. Obter fetches one item by id, ObterTodos
' fetches every item under a parent OrdemCronologica id and maps each one, and the two removal
' methods forward the DAO's Boolean. The provider, factory and DAO are Shared, so a mock
' constructor or a Dispose call on any instance changes what every other instance uses. The
' AutoMapper profile must be registered by the constructor before any method maps.
Imports AutoMapper
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Public Class OrdemCronologicaCampoOrdenacaoServico
    Implements IDisposable, IOrdemCronologicaCampoOrdenacaoServico

    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' The Shared initializers depend on declaration order: provider feeds GetFactory, and the
    ''' factory feeds the DAO field.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared ordemCronologicaCampoOrdenacaoDao As IOrdemCronologicaCampoOrdenacaoDao = factory.OrdemCronologicaCampoOrdenacaoDao

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ordemCronologicaCampoOrdenacaoDao.Dispose()
        End If

        ' All three fields are Shared, so this clears them for every instance, and it runs even
        ' when disposing is False.
        provider = Nothing
        factory = Nothing
        ordemCronologicaCampoOrdenacaoDao = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' The DataProviderMock value from the executing assembly's config replaces the ado.net
            ' provider, and the factory and DAO are rebuilt from it for all instances.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ordemCronologicaCampoOrdenacaoDao = factory.OrdemCronologicaCampoOrdenacaoDao
        End If

        ' Registration happens on every construction, before the Mapper.Map calls in the methods
        ' below.
        AutoMapperConfig.InicializarAutoMapperOrdemCronologicaCampoOrdenacao()
    End Sub

    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel Implements IOrdemCronologicaCampoOrdenacaoServico.Obter
        Return Mapper.Map(Of OrdemCronologicaCampoOrdenacao, OrdemCronologicaCampoOrdenacaoViewModel)(ordemCronologicaCampoOrdenacaoDao.Obter(parId, parDataBasePPA))
    End Function

    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of OrdemCronologicaCampoOrdenacaoViewModel) Implements IOrdemCronologicaCampoOrdenacaoServico.ObterTodos
        ' The result must not be Nothing, because For Each over Nothing throws; an empty
        ' collection gives an empty list.
        Dim result = ordemCronologicaCampoOrdenacaoDao.ObterTodos(parIdOrdemCronologica, parDataBasePPA)
        Dim mappedResult As New List(Of OrdemCronologicaCampoOrdenacaoViewModel)

        For Each x In result
            ' The single-type Map overload infers the source type from x at run time, relying on
            ' the mapping registered in the constructor.
            mappedResult.Add(Mapper.Map(Of OrdemCronologicaCampoOrdenacaoViewModel)(x))
        Next x
        Return mappedResult
    End Function

    Public Function Adicionar(parOrdemCronologicaCampoOrdenacaoViewModel As OrdemCronologicaCampoOrdenacaoViewModel, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel Implements IOrdemCronologicaCampoOrdenacaoServico.Adicionar
        ' The view model is mapped first so that EhValido applies the domain entity's own rules.
        Dim campoOrdenacao As OrdemCronologicaCampoOrdenacao = Mapper.Map(Of OrdemCronologicaCampoOrdenacaoViewModel, OrdemCronologicaCampoOrdenacao)(parOrdemCronologicaCampoOrdenacaoViewModel)

        'valida método
        If Not campoOrdenacao.EhValido Then
            ' The entity's Erros are passed to TratamentoExcecoes before any DAO call is made.
            TratamentoExcecoes.sugRepassaMensagemExcecao(campoOrdenacao.Erros)
        End If

        'Adicionar
        Return Mapper.Map(Of OrdemCronologicaCampoOrdenacao, OrdemCronologicaCampoOrdenacaoViewModel)(ordemCronologicaCampoOrdenacaoDao.Adicionar(campoOrdenacao, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Mirrors Adicionar, with the validated entity sent to the DAO's Atualizar and the returned
    ''' entity mapped back.
    ''' </summary>
    Public Function Atualizar(parOrdemCronologicaCampoOrdenacaoViewModel As OrdemCronologicaCampoOrdenacaoViewModel, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoOrdenacaoViewModel Implements IOrdemCronologicaCampoOrdenacaoServico.Atualizar
        Dim campoOrdenacao As OrdemCronologicaCampoOrdenacao = Mapper.Map(Of OrdemCronologicaCampoOrdenacaoViewModel, OrdemCronologicaCampoOrdenacao)(parOrdemCronologicaCampoOrdenacaoViewModel)

        'valida método
        If Not campoOrdenacao.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(campoOrdenacao.Erros)
        End If

        'Atualizar
        Return Mapper.Map(Of OrdemCronologicaCampoOrdenacao, OrdemCronologicaCampoOrdenacaoViewModel)(ordemCronologicaCampoOrdenacaoDao.Atualizar(campoOrdenacao, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Deletion by id goes straight to the DAO, and its Boolean is returned unchanged.
    ''' </summary>
    Public Function Remover(parId As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoServico.Remover
        Return ordemCronologicaCampoOrdenacaoDao.Remover(parId, parDatabasePPA)
    End Function

    Public Function RemoverTodos(parIdOrdemCronologica As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoOrdenacaoServico.RemoverTodos
        ' Removes all items of one OrdemCronologica id in a single DAO call and returns the DAO's
        ' Boolean.
        Return ordemCronologicaCampoOrdenacaoDao.RemoverTodos(parIdOrdemCronologica, parDatabasePPA)
    End Function

End Class
