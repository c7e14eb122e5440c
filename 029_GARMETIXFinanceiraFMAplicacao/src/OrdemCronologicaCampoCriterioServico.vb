' Wraps the OrdemCronologicaCampoCriterio DAO for the application layer. Incoming view models are
' mapped to the domain entity with AutoMapper, checked with EhValido, passed to the DAO, and the
' DAO's result is mapped back out. Reads return one item by id or all items under one parent
' OrdemCronologica id, and removals return the DAO's Boolean as is. The DAO is a Shared field
' chosen by provider, so the mock constructor and Dispose change it for every instance, and the
' constructor must run first to register the mappings.
Imports AutoMapper
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Public Class OrdemCronologicaCampoCriterioServico
    Implements IDisposable, IOrdemCronologicaCampoCriterioServico

    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initializers run in textual order, so provider must be assigned before factory, and
    ''' factory before the DAO field below.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared ordemCronologicaCampoCriterioDao As IOrdemCronologicaCampoCriterioDao = factory.OrdemCronologicaCampoCriterioDao

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ordemCronologicaCampoCriterioDao.Dispose()
        End If

        ' Clearing Shared fields leaves every instance of this class without a DAO, not just this
        ' one.
        provider = Nothing
        factory = Nothing
        ordemCronologicaCampoCriterioDao = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' In mock mode the provider name is read from the DataProviderMock setting in the
            ' executing assembly's config, and the factory and DAO are rebuilt from it for all
            ' instances.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ordemCronologicaCampoCriterioDao = factory.OrdemCronologicaCampoCriterioDao
        End If
        ' Runs on each construction so Mapper.Map finds the view model and entity mappings used by
        ' every method below.
        AutoMapperConfig.InicializarAutoMapperOrdemCronologicaCampoCriterio()
    End Sub

    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoCriterioViewModel Implements IOrdemCronologicaCampoCriterioServico.Obter
        Return Mapper.Map(Of OrdemCronologicaCampoCriterio, OrdemCronologicaCampoCriterioViewModel)(ordemCronologicaCampoCriterioDao.Obter(parId, parDataBasePPA))
    End Function

    Public Function ObterTodos(parIdOrdemCronologica As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of OrdemCronologicaCampoCriterioViewModel) Implements IOrdemCronologicaCampoCriterioServico.ObterTodos
        ' For Each over Nothing throws a NullReferenceException, so the DAO must return a
        ' collection; an empty one yields an empty list, and item order is kept.
        Dim result = ordemCronologicaCampoCriterioDao.ObterTodos(parIdOrdemCronologica, parDataBasePPA)
        Dim mappedResult As New List(Of OrdemCronologicaCampoCriterioViewModel)

        For Each x In result
            ' This overload takes the source type from the runtime type of x, so it depends on the
            ' mapping registered in the constructor.
            mappedResult.Add(Mapper.Map(Of OrdemCronologicaCampoCriterioViewModel)(x))
        Next x
        Return mappedResult
    End Function

    Public Function Adicionar(parOrdemCronologicaCampoCriterioViewModel As OrdemCronologicaCampoCriterioViewModel, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoCriterioViewModel Implements IOrdemCronologicaCampoCriterioServico.Adicionar
        ' Validation runs on the mapped domain entity, not on the view model, so the rules are
        ' those of OrdemCronologicaCampoCriterio.EhValido.
        Dim campoCriterio As OrdemCronologicaCampoCriterio = Mapper.Map(Of OrdemCronologicaCampoCriterioViewModel, OrdemCronologicaCampoCriterio)(parOrdemCronologicaCampoCriterioViewModel)

        'valida método
        If Not campoCriterio.EhValido Then
            ' The entity's Erros are passed to TratamentoExcecoes before the DAO is reached.
            TratamentoExcecoes.sugRepassaMensagemExcecao(campoCriterio.Erros)
        End If

        'Adicionar
        Return Mapper.Map(Of OrdemCronologicaCampoCriterio, OrdemCronologicaCampoCriterioViewModel)(ordemCronologicaCampoCriterioDao.Adicionar(campoCriterio, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Same map, validate and persist sequence as Adicionar, but ending in the DAO's Atualizar.
    ''' </summary>
    Public Function Atualizar(parOrdemCronologicaCampoCriterioViewModel As OrdemCronologicaCampoCriterioViewModel, parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaCampoCriterioViewModel Implements IOrdemCronologicaCampoCriterioServico.Atualizar
        Dim campoCriterio As OrdemCronologicaCampoCriterio = Mapper.Map(Of OrdemCronologicaCampoCriterioViewModel, OrdemCronologicaCampoCriterio)(parOrdemCronologicaCampoCriterioViewModel)

        'valida método
        If Not campoCriterio.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(campoCriterio.Erros)
        End If

        'Atualizar
        Return Mapper.Map(Of OrdemCronologicaCampoCriterio, OrdemCronologicaCampoCriterioViewModel)(ordemCronologicaCampoCriterioDao.Atualizar(campoCriterio, parDatabasePPA))
    End Function

    Public Function Remover(parId As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioServico.Remover
        ' Returns the DAO's Boolean unchanged, with no mapping or validation for deletions.
        Return ordemCronologicaCampoCriterioDao.Remover(parId, parDatabasePPA)
    End Function

    Public Function RemoverTodos(parIdOrdemCronologica As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaCampoCriterioServico.RemoverTodos
        ' Removes all items tied to the given OrdemCronologica id in one DAO call and passes its
        ' Boolean straight back.
        Return ordemCronologicaCampoCriterioDao.RemoverTodos(parIdOrdemCronologica, parDatabasePPA)
    End Function
End Class
