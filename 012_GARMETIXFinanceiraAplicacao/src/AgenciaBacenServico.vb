' Exposes CRUD and bulk import for AgenciaBacen records, mapping between the domain type and
' AgenciaBacenViewModel with AutoMapper and storing through a DAO taken from DaoFactories. The
' provider, factory and DAO are Shared, so every instance uses the same DAO, and constructing one
' instance in mock mode switches all of them. Adicionar and Atualizar both go through
' subMontaViewModel, which maps, stamps new records and validates. Importar deactivates every
' stored record, then updates the ones it matches on bank code plus agency code and adds the rest.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class AgenciaBacenServico
    Implements IAgenciaBacenServico

#Region "Atributos"

    ''' <summary>
    ''' Shared by all instances; starts as the ADO.NET provider and is compared with "mock" in
    ''' subMontaViewModel to decide whether validation runs.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Built once when the type initializes; the constructor may replace it, and Dispose disposes
    ''' this same shared object for every instance.
    ''' </summary>
    Private Shared agenciaBacenDAO As IAgenciaBacenDAO = factory.AgenciaBacenDao

#End Region

#Region "Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose
        agenciaBacenDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(ByVal Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the executing assembly's own config file and rebuilds
            ' the shared factory and DAO from it, which also affects instances that already exist.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            agenciaBacenDAO = factory.AgenciaBacenDao
        End If
        ' Runs on every construction, mock or not, so the Map calls below have their AgenciaBacen
        ' mappings.
        AutoMapperConfig.InicializarAutoMapperAgenciaBacen()
    End Sub

#End Region

#Region "Métodos Públicos"

    Public Function Obter(ByVal parID As Integer, ByVal parDatabasePA As DAODatabase) As AgenciaBacenViewModel Implements IAgenciaBacenServico.Obter
        Return Mapper.Map(Of AgenciaBacen, AgenciaBacenViewModel)(agenciaBacenDAO.Obter(parID, parDatabasePA))
    End Function

    Public Function ObterTodos(ByVal parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacenViewModel) Implements IAgenciaBacenServico.ObterTodos
        ' A new List is returned, so Importar can Add freshly inserted records to it during the
        ' import.
        Dim lstAgenciaBacenViewModel = New List(Of AgenciaBacenViewModel)

        Dim lstAgenciaBacen = agenciaBacenDAO.ObterTodos(parDataBasePA)

        For Each lAgenciaBacen As AgenciaBacen In lstAgenciaBacen
            lstAgenciaBacenViewModel.Add(Mapper.Map(Of AgenciaBacen, AgenciaBacenViewModel)(lAgenciaBacen))
        Next

        Return lstAgenciaBacenViewModel
    End Function

    Public Function ObterTodos(ByVal parAtivo As String, ByVal parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacenViewModel) Implements IAgenciaBacenServico.ObterTodos
        Dim lstAgenciaBacenViewModel = New List(Of AgenciaBacenViewModel)

        Dim lstAgenciaBacen = agenciaBacenDAO.ObterTodos(parAtivo, parDataBasePA)

        For Each lAgenciaBacen As AgenciaBacen In lstAgenciaBacen
            lstAgenciaBacenViewModel.Add(Mapper.Map(Of AgenciaBacen, AgenciaBacenViewModel)(lAgenciaBacen))
        Next

        Return lstAgenciaBacenViewModel
    End Function

    ''' <summary>
    ''' Returns its result through parAgenciaBacen by reference, so callers declare it as Nothing
    ''' and read it after the call.
    ''' </summary>
    Private Sub subMontaViewModel(ByVal parAgenciaBacenViewModel As AgenciaBacenViewModel, ByVal parDataBasePPA As DAODatabase, ByRef parAgenciaBacen As AgenciaBacen)

        parAgenciaBacen = Mapper.Map(Of AgenciaBacenViewModel, AgenciaBacen)(parAgenciaBacenViewModel)

        ' An Id of 0 marks a record not yet stored, so only new records get the current date as
        ' their inclusion date.
        If parAgenciaBacen.Id = 0 Then
            parAgenciaBacen.DataInclusao = FuncoesCalendario.fugObterDataCorrente
        End If

        ' Valida agencia apenas quando em produção
        If Not provider = "mock" AndAlso Not parAgenciaBacen.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parAgenciaBacen.Erros)
        End If

        Return

    End Sub

    Public Function Adicionar(ByVal parAgencia As AgenciaBacenViewModel, ByVal parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenServico.Adicionar
        Dim lAgenciaBacen As AgenciaBacen = Nothing
        Call subMontaViewModel(parAgencia, parDataBasePA, lAgenciaBacen)

        If Not agenciaBacenDAO.Adicionar(lAgenciaBacen, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

    Public Function Atualizar(ByVal parAgencia As AgenciaBacenViewModel, ByVal parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenServico.Atualizar
        Dim lAgenciaBacen As AgenciaBacen = Nothing
        Call subMontaViewModel(parAgencia, parDataBasePA, lAgenciaBacen)

        If Not agenciaBacenDAO.Atualizar(lAgenciaBacen, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

    Public Function Excluir(ByVal parId As Integer, ByVal parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenServico.Excluir
        If Not agenciaBacenDAO.Excluir(parId, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Importação"

    Private Function ObterAgenciaBacenLista(ByVal parListaAgenciaBacenBase As ICollection(Of AgenciaBacenViewModel), ByVal parAgenciaBacenImportacao As AgenciaBacenViewModel) As AgenciaBacenViewModel

        Dim lagenciaBacen As AgenciaBacenViewModel
        ' A stored record matches only when both CodigoBanco and Codigo are equal; the first match
        ' wins, and stored rows come before rows appended during the import.
        lagenciaBacen = parListaAgenciaBacenBase.Where(Function(x) x.CodigoBanco = parAgenciaBacenImportacao.CodigoBanco AndAlso x.Codigo = parAgenciaBacenImportacao.Codigo).FirstOrDefault

        If lagenciaBacen IsNot Nothing Then
            ' Writes the stored Id onto the incoming object itself rather than a copy; with no
            ' match its Id stays as received.
            parAgenciaBacenImportacao.Id = lagenciaBacen.Id
        End If

        Return parAgenciaBacenImportacao

    End Function

    Public Function Importar(parListaAgencias As ICollection(Of AgenciaBacenViewModel), parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenServico.Importar

        Try

            If parListaAgencias Is Nothing Then
                Return False
            End If

            'LISTA COM OS REGISTROS DA BASE
            Dim lagenciaBacenBase As ICollection(Of AgenciaBacenViewModel)
            ' The stored list is read before deactivation so existing Ids can still be matched
            ' afterwards.
            lagenciaBacenBase = ObterTodos(parDataBasePA)

            ' ALTERAR LISTA 
            If Not agenciaBacenDAO.DesativarTodosCadastros(parDataBasePA) Then
                Return False
            End If

            Dim lagencia As AgenciaBacenViewModel
            For Each agencia As AgenciaBacenViewModel In parListaAgencias
                ' Items with a zero or negative agency code are skipped without error.
                If agencia.Codigo <= 0 Then
                    Continue For
                End If
                lagencia = ObterAgenciaBacenLista(lagenciaBacenBase, agencia)

                ' An Id of -1 marks an item already inserted earlier in this same import, so a
                ' repeated bank and agency pair is skipped.
                If lagencia.Id < 0 Then Continue For

                If lagencia.Id > 0 Then
                    If Not Atualizar(lagencia, parDataBasePA) Then
                        Return False
                    End If
                Else
                    If Not Adicionar(lagencia, parDataBasePA) Then
                        Return False
                    Else
                        ' Example: if the input holds bank 1, agency 10 twice and neither is
                        ' stored, the first is added, marked -1 and appended; the second matches
                        ' it, gets Id -1 and is skipped.
                        lagencia.Id = -1
                        lagenciaBacenBase.Add(lagencia)
                    End If
                End If
            Next

            Return True

        Catch ex As Exception
            ' Any exception is passed to the exception helper, and the import reports False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try


    End Function

#End Region

End Class
