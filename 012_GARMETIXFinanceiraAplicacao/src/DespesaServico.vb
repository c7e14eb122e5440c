' Wraps the expense data-access object so callers work with view models rather than domain
' entities. Each query goes straight to a Shared DAO, and AutoMapper converts arguments and
' results in whichever direction the DAO needs. The provider name, factory and DAO start with the
' default provider and are rebuilt from configuration when an instance is constructed with the
' mock flag. The constructor prepares the expense mappings, so an instance must exist before any
' Map call here runs.
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports System.ComponentModel.Composition
Imports System.Configuration
Imports System.Reflection

Public Class DespesaServico
    Implements IDespesaServico

    ''' <summary>
    ''' Declared before factory and despesaDao because Shared initializers run in textual order;
    ''' placed below them, GetFactory would receive Nothing.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared despesaDao As IDespesaDao = factory.DespesaDao

    ''' <summary>
    ''' True replaces the Shared provider, factory and DAO with ones built from the DataProviderMock
    ''' app setting; being Shared, the switch holds for later instances too, and a later New()
    ''' without the flag does not restore the default.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            despesaDao = factory.DespesaDao
        End If
        AutoMapperConfig.InicializarAutoMapperDespesa()
    End Sub

    Public Function ObterPorCodigo(parcdUnidadeGestora As Short, parcdDespesa As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As DespesaViewModel Implements IDespesaServico.ObterPorCodigo
        Return Mapper.Map(Of Despesa, DespesaViewModel)(despesaDao.ObterPorCodigo(parcdUnidadeGestora, parcdDespesa, parDataBaseMovto))
    End Function

    Public Function ObterTipoDotacao(cdDespesa As Integer, cdUnidadeGestora As Integer, db As VBLibrary.DAODatabase) As Integer Implements IDespesaServico.ObterTipoDotacao
        Return despesaDao.ObterTipoDotacao(cdDespesa, cdUnidadeGestora, db)
    End Function

    Public Function ObterTipoDotacaoFromDataViewSecundaria(cdDespesa As Integer, cdUnidadeGestora As Integer, db As VBLibrary.DAODatabase) As Integer Implements IDespesaServico.ObterTipoDotacaoFromDataViewSecundaria
        Return despesaDao.ObterTipoDotacaoFromDataViewSecundaria(cdDespesa, cdUnidadeGestora, db)
    End Function

    Public Function ObterListaDespesasDesdobradas(parDespesaViewModel As DespesaViewModel, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of DespesaViewModel) Implements IDespesaServico.ObterListaDespesasDesdobradas
        ' The view model is mapped back to an entity only because the DAO takes a Despesa; each
        ' entity returned is then mapped into a new list.
        Dim despesa As Despesa = Mapper.Map(Of DespesaViewModel, Despesa)(parDespesaViewModel)
        Dim listaDespesas As ICollection(Of Despesa) = despesaDao.ObterListaDespesasDesdobradas(despesa, parDataBaseMovto)
        Dim listaDespesasViewModel = New List(Of DespesaViewModel)
        For Each _despesa In listaDespesas
            listaDespesasViewModel.Add(Mapper.Map(Of Despesa, DespesaViewModel)(_despesa))
        Next
        Return listaDespesasViewModel
    End Function

    Public Function ExisteDespesaSecundaria(cdDespesaSecundaria As Integer, unidadeGestora As Short, db As VBLibrary.DAODatabase) As Boolean Implements IDespesaServico.ExisteDespesaSecundaria
        Return despesaDao.ExisteDespesaSecundaria(cdDespesaSecundaria, unidadeGestora, db)
    End Function

    Public Sub Dispose() Implements IDespesaServico.Dispose
        despesaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
