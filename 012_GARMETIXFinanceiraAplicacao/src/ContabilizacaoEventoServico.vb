' Exposes accounting-event records as view models. It maps between the ContabilizacaoEvento entity
' and ContabilizacaoEventoViewModel with AutoMapper around calls to a DAO taken from DaoFactories.
' The provider, factory and DAO are Shared, so one set serves every instance, and constructing
' with dataProviderMock True replaces all three for every instance. The constructor also runs the
' AutoMapper setup that the mapping calls rely on. Each method uses the DAODatabase its caller
' passes, and writes are validated on the entity before the DAO is reached.
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports SUControls

Public Class ContabilizacaoEventoServico
    Implements IContabilizacaoEventoServico

    ''' <summary>
    ''' These Shared fields are initialized once, before the first use of the class; the
    ''' constructor's reassignment changes them for all instances, not just the new one.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared contabilizacaoEventoDao As IContabilizacaoEventoDao = factory.ContabilizacaoEventoDao
    Sub New(Optional ByVal dataProviderMock As Boolean = False)


        If dataProviderMock Then
            ' The DataProviderMock setting is read from the configuration file of the executing
            ' assembly, not the host process, and its value becomes the provider name.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            contabilizacaoEventoDao = factory.ContabilizacaoEventoDao
        End If
        InicializarAutoMapperContabilizacaoEvento()
    End Sub
    Public Function ObterPorId(id As Integer, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel Implements IContabilizacaoEventoServico.ObterPorId
        Return Mapper.Map(Of ContabilizacaoEvento, ContabilizacaoEventoViewModel)(contabilizacaoEventoDao.ObterPorId(id, db))
    End Function

    ''' <summary>
    ''' Each entity is mapped one at a time into a new list. An empty result gives an empty list,
    ''' but the loop needs the DAO to return a collection rather than Nothing.
    ''' </summary>
    Public Function ObterPorIdContabilizacaoFila(id As Integer, ByVal db As DAODatabase) As ICollection(Of ContabilizacaoEventoViewModel) Implements IContabilizacaoEventoServico.ObterPorIdContabilizacaoFila
        Dim contabilizacaoFilas As ICollection(Of ContabilizacaoEvento) = contabilizacaoEventoDao.ObterPorIdContabilizacaoFila(id, db)
        Dim itens = New List(Of ContabilizacaoEventoViewModel)
        For Each contabilizacaoFila In contabilizacaoFilas
            itens.Add(Mapper.Map(Of ContabilizacaoEvento, ContabilizacaoEventoViewModel)(contabilizacaoFila))
        Next
        Return itens
    End Function

    Public Function Adicionar(contabilizacaoEventoViewModel As ContabilizacaoEventoViewModel, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel Implements IContabilizacaoEventoServico.Adicionar
        Dim eventoEntidade As ContabilizacaoEvento = Mapper.Map(Of ContabilizacaoEventoViewModel, ContabilizacaoEvento)(contabilizacaoEventoViewModel)
        ' When validation fails, the DAO is not called. The caller's own view model comes back
        ' with ValidationResult filled in, so callers must check that property to tell failure
        ' from success.
        If Not eventoEntidade.EhValido() Then
            contabilizacaoEventoViewModel.ValidationResult = eventoEntidade.ValidationResult
            Return contabilizacaoEventoViewModel
        End If
        Return Mapper.Map(Of ContabilizacaoEvento, ContabilizacaoEventoViewModel)(contabilizacaoEventoDao.Adicionar(eventoEntidade, db))
    End Function

    Public Function Atualizar(contabilizacaoEventoViewModel As ContabilizacaoEventoViewModel, ByVal db As DAODatabase) As ContabilizacaoEventoViewModel Implements IContabilizacaoEventoServico.Atualizar
        Dim eventoEntidade As ContabilizacaoEvento = Mapper.Map(Of ContabilizacaoEventoViewModel, ContabilizacaoEvento)(contabilizacaoEventoViewModel)
        If Not eventoEntidade.EhValido() Then
            contabilizacaoEventoViewModel.ValidationResult = eventoEntidade.ValidationResult
            Return contabilizacaoEventoViewModel
        End If
        Return Mapper.Map(Of ContabilizacaoEvento, ContabilizacaoEventoViewModel)(contabilizacaoEventoDao.Atualizar(eventoEntidade, db))
    End Function

    Public Function Remover(id As Integer, ByVal db As DAODatabase) As Boolean Implements IContabilizacaoEventoServico.Remover
        Return contabilizacaoEventoDao.Remover(id, db)
    End Function

    Public Sub Dispose() Implements IContabilizacaoEventoServico.Dispose
        ' This is the Shared DAO, the same object every other instance of this class holds.
        contabilizacaoEventoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class
