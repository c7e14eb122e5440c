' Application service for DefinicaoMetasFisicasValor records. It maps view models to domain
' objects with AutoMapper, validates them with EhValido and writes them through a DAO, then maps
' reads back to view models. Besides add, update, remove and the PPA and LDO reads, it offers
' AdicionarExtinguePPA and AdicionarExtingueLDO, which take a string of IDs. Provider, factory and
' DAO are Shared fields, so one DAO serves all instances until a constructor call with the mock
' flag replaces it for all of them.
Imports AutoMapper
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports System.Configuration
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class DefinicaoMetasFisicasValorServico
    Implements IDefinicaoMetasFisicasValorServico

    ''' <summary>
    ''' Initialised top to bottom: provider feeds GetFactory and factory supplies the DAO, so these
    ''' lines must keep this order.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared definicaoMetasFisicasValorDao As IDefinicaoMetasFisicasValorDAO = factory.DefinicaoMetasFisicasValorDAO

    ''' <summary>
    ''' With True the provider comes from the DataProviderMock app setting in the executing
    ''' assembly's config file; the mapper initialisation below runs whether or not the flag is set.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            definicaoMetasFisicasValorDao = factory.DefinicaoMetasFisicasValorDAO
        End If

        AutoMapperConfig.InicializarAutoMapperDefinicaoMetasFisicasValor()
    End Sub

    ''' <summary>
    ''' Validation errors go to TratamentoExcecoes and, if that call returns, the same view model
    ''' object passed in comes back. A valid record is sent to the DAO; if the DAO reports False a
    ''' message is raised, yet the method still returns the view model mapped from the domain object
    ''' as it stands after the call.
    ''' </summary>
    Public Function Adicionar(definicaoMetasFisicasValorViewModel As DefinicaoMetasFisicasValorViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasValorViewModel Implements IDefinicaoMetasFisicasValorServico.Adicionar
        Dim valor As DefinicaoMetasFisicasValor = Mapper.Map(Of DefinicaoMetasFisicasValorViewModel, DefinicaoMetasFisicasValor)(definicaoMetasFisicasValorViewModel)

        If Not (valor.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(valor.Erros)
            Return definicaoMetasFisicasValorViewModel
        Else
            If Not definicaoMetasFisicasValorDao.Adicionar(valor, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir os dados das Metas Físicas.")
            End If

            Return Mapper.Map(Of DefinicaoMetasFisicasValor, DefinicaoMetasFisicasValorViewModel)(valor)

        End If
    End Function

    ''' <summary>
    ''' Both Extingue methods hand the IDs string to the DAO exactly as received and return the
    ''' DAO's Boolean; nothing here parses or checks the string.
    ''' </summary>
    Public Function AdicionarExtinguePPA(IDs As String, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorServico.AdicionarExtinguePPA

            Return definicaoMetasFisicasValorDao.AdicionarExtinguePPA(IDs, parDataBasePPA)

        End Function


    Public Function AdicionarExtingueLDO(IDs As String, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorServico.AdicionarExtingueLDO

            Return definicaoMetasFisicasValorDao.AdicionarExtingueLDO(IDs, parDataBasePPA)

        End Function

    ''' <summary>
    ''' Same flow as Adicionar, using the DAO's Atualizar and its own failure message.
    ''' </summary>
    Public Function Atualizar(definicaoMetasFisicasValorViewModel As DefinicaoMetasFisicasValorViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasValorViewModel Implements IDefinicaoMetasFisicasValorServico.Atualizar
        Dim valor As DefinicaoMetasFisicasValor = Mapper.Map(Of DefinicaoMetasFisicasValorViewModel, DefinicaoMetasFisicasValor)(definicaoMetasFisicasValorViewModel)

        If Not (valor.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(valor.Erros)
            Return definicaoMetasFisicasValorViewModel
        Else
            If Not definicaoMetasFisicasValorDao.Atualizar(valor, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar os dados das Metas Físicas.")
            End If

            Return Mapper.Map(Of DefinicaoMetasFisicasValor, DefinicaoMetasFisicasValorViewModel)(valor)
        End If
    End Function

    ''' <summary>
    ''' Removals go straight to the DAO and return its Boolean unchanged.
    ''' </summary>
    Public Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorServico.Remover
        Return definicaoMetasFisicasValorDao.Remover(id, parDatabasePPA)
    End Function

    Public Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorServico.RemoverMetasFisicasPPA
        Return definicaoMetasFisicasValorDao.RemoverMetasFisicasPPA(id, parDatabasePPA)
    End Function

    Public Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorServico.RemoverMetasFisicasLDO
        Return definicaoMetasFisicasValorDao.RemoverMetasFisicasLDO(id, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Each DAO record becomes a new view model, keeping the DAO's order; with no records the
    ''' result is an empty list.
    ''' </summary>
    Public Function ObterMetasFisicasPPA(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasValorViewModel) Implements IDefinicaoMetasFisicasValorServico.ObterMetasFisicasPPA
        Dim lst = definicaoMetasFisicasValorDao.ObterMetasFisicasPPA(id, db)
        Dim listaDeDefinicaoMetasFisicasValor = New List(Of DefinicaoMetasFisicasValorViewModel)
        For Each valor As DefinicaoMetasFisicasValor In lst
            listaDeDefinicaoMetasFisicasValor.Add(Mapper.Map(Of DefinicaoMetasFisicasValor, DefinicaoMetasFisicasValorViewModel)(valor))
        Next
        Return listaDeDefinicaoMetasFisicasValor
    End Function
    ''' <summary>
    ''' Works like ObterMetasFisicasPPA, but through the DAO's LDO query.
    ''' </summary>
    Public Function ObterMetasFisicasLDO(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasValorViewModel) Implements IDefinicaoMetasFisicasValorServico.ObterMetasFisicasLDO
        Dim lst = definicaoMetasFisicasValorDao.ObterMetasFisicasLDO(id, db)
        Dim listaDeDefinicaoMetasFisicasValor = New List(Of DefinicaoMetasFisicasValorViewModel)
        For Each valor As DefinicaoMetasFisicasValor In lst
            listaDeDefinicaoMetasFisicasValor.Add(Mapper.Map(Of DefinicaoMetasFisicasValor, DefinicaoMetasFisicasValorViewModel)(valor))
        Next
        Return listaDeDefinicaoMetasFisicasValor
    End Function

    ''' <summary>
    ''' The DAO disposed here is the Shared one, used by every instance of this class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        definicaoMetasFisicasValorDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
