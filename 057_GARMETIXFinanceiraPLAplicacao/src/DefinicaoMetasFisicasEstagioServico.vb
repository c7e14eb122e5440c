' Application service for DefinicaoMetasFisicasEstagio records. Inbound view models are mapped
' with AutoMapper to domain objects, checked with EhValido and passed to a DAO, and DAO results
' are mapped back to view models. The factory and DAO sit in Shared fields, so all instances share
' one DAO. That DAO is built from the "ado.net" provider unless a constructor call asks for the
' DataProviderMock setting. Each call receives the DAODatabase to use from its caller.
Imports AutoMapper
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports System.Configuration
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class DefinicaoMetasFisicasEstagioServico
    Implements IDefinicaoMetasFisicasEstagioServico

    ''' <summary>
    ''' Shared initialisers run in the order written, so provider is set before GetFactory reads it
    ''' and factory is set before the DAO is taken from it; reordering these lines would pass
    ''' Nothing along.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared definicaoMetasFisicasEstagioDao As IDefinicaoMetasFisicasEstagioDAO = factory.DefinicaoMetasFisicasEstagioDAO

    ''' <summary>
    ''' True re-reads the provider from the DataProviderMock app setting in the executing assembly's
    ''' config file and rebuilds factory and DAO; because the fields are Shared, the new DAO
    ''' replaces the old one for every instance.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            definicaoMetasFisicasEstagioDao = factory.DefinicaoMetasFisicasEstagioDAO
        End If

        AutoMapperConfig.InicializarAutoMapperDefinicaoMetasFisicasEstagio()
    End Sub


    ''' <summary>
    ''' Invalid input sends Erros to TratamentoExcecoes and, if that call returns, hands back the
    ''' caller's own view model object. For valid input a False from the DAO only raises a message;
    ''' in both cases the result is mapped from the domain object as it stands after the DAO call.
    ''' </summary>
    Public Function Adicionar(definicaoMetasFisicasEstagioViewModel As DefinicaoMetasFisicasEstagioViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasEstagioViewModel Implements IDefinicaoMetasFisicasEstagioServico.Adicionar
        Dim estagio As DefinicaoMetasFisicasEstagio = Mapper.Map(Of DefinicaoMetasFisicasEstagioViewModel, DefinicaoMetasFisicasEstagio)(definicaoMetasFisicasEstagioViewModel)

        If Not (estagio.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(estagio.Erros)
            Return definicaoMetasFisicasEstagioViewModel
        Else
            If Not definicaoMetasFisicasEstagioDao.Adicionar(estagio, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir os valores dos Estagios das Metas Fisicas!")
            End If

            Return Mapper.Map(Of DefinicaoMetasFisicasEstagio, DefinicaoMetasFisicasEstagioViewModel)(estagio)

        End If
    End Function

    ''' <summary>
    ''' Same steps as Adicionar, ending in the DAO's Atualizar with its own failure message.
    ''' </summary>
    Public Function Atualizar(definicaoMetasFisicasEstagioViewModel As DefinicaoMetasFisicasEstagioViewModel, parDataBasePPA As DAODatabase) As DefinicaoMetasFisicasEstagioViewModel Implements IDefinicaoMetasFisicasEstagioServico.Atualizar
        Dim estagio As DefinicaoMetasFisicasEstagio = Mapper.Map(Of DefinicaoMetasFisicasEstagioViewModel, DefinicaoMetasFisicasEstagio)(definicaoMetasFisicasEstagioViewModel)

        If Not (estagio.EhValido()) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(estagio.Erros)
            Return definicaoMetasFisicasEstagioViewModel
        Else
            If Not definicaoMetasFisicasEstagioDao.Atualizar(estagio, parDataBasePPA) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar os valores dos Estagios das Metas Físicas!")
            End If

            Return Mapper.Map(Of DefinicaoMetasFisicasEstagio, DefinicaoMetasFisicasEstagioViewModel)(estagio)
        End If
    End Function

    ''' <summary>
    ''' The three removal methods pass id and database straight to the DAO and return its Boolean,
    ''' with no validation or mapping.
    ''' </summary>
    Public Function Remover(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioServico.Remover
        Return definicaoMetasFisicasEstagioDao.Remover(id, parDatabasePPA)
    End Function

    Public Function RemoverMetasFisicasLDO(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioServico.RemoverMetasFisicasLDO
        Return definicaoMetasFisicasEstagioDao.RemoverMetasFisicasLDO(id, parDatabasePPA)
    End Function

Public Function RemoverMetasFisicasPPA(id As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasEstagioServico.RemoverMetasFisicasPPA
        Return definicaoMetasFisicasEstagioDao.RemoverMetasFisicasPPA(id, parDatabasePPA)
    End Function

''' <summary>
''' Maps each PPA record to a new view model in the DAO's order; no records gives an empty list.
''' </summary>
Public Function ObterMetasFisicasPPA(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasEstagioViewModel) Implements IDefinicaoMetasFisicasEstagioServico.ObterMetasFisicasPPA
Dim lst = definicaoMetasFisicasEstagioDao.ObterMetasFisicasPPA(id, db)
        Dim listaDeDefinicaoMetasFisicasEstagio = New List(Of DefinicaoMetasFisicasEstagioViewModel)
        For Each estagio As DefinicaoMetasFisicasEstagio In lst
            listaDeDefinicaoMetasFisicasEstagio.Add(Mapper.Map(Of DefinicaoMetasFisicasEstagio, DefinicaoMetasFisicasEstagioViewModel)(estagio))
        Next
        Return listaDeDefinicaoMetasFisicasEstagio
    End Function

    ''' <summary>
    ''' Disposes the Shared DAO, which is the same object the other instances of this class use.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        definicaoMetasFisicasEstagioDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
''' <summary>
''' Same as ObterMetasFisicasPPA, reading LDO records instead.
''' </summary>
Public Function ObterMetasFisicasLDO(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasEstagioViewModel) Implements IDefinicaoMetasFisicasEstagioServico.ObterMetasFisicasLDO
Dim lst = definicaoMetasFisicasEstagioDao.ObterMetasFisicasLDO(id, db)
        Dim listaDeDefinicaoMetasFisicasEstagio = New List(Of DefinicaoMetasFisicasEstagioViewModel)
        For Each estagio As DefinicaoMetasFisicasEstagio In lst
            listaDeDefinicaoMetasFisicasEstagio.Add(Mapper.Map(Of DefinicaoMetasFisicasEstagio, DefinicaoMetasFisicasEstagioViewModel)(estagio))
        Next
        Return listaDeDefinicaoMetasFisicasEstagio
    End Function
End Class
