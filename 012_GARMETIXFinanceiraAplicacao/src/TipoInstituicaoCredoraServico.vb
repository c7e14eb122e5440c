' Serves tipo de instituição credora records: description by id, the full list mapped to view
' models, a prepared search parameter set, a whole-table delete and UF-specific initialisation.
' All of these are delegated to a DAO kept in shared fields. The constructor registers the
' AutoMapper configuration that ObterTodos relies on. With the mock flag, it also swaps the shared
' provider, factory and DAO for every instance. Here the search is not executed: callers receive
' the parameter object and run the screen themselves.
Imports System.Collections.Generic
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public Class TipoInstituicaoCredoraServico
    Implements ITipoInstituicaoCredoraServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' This field is Shared, so every instance uses the same DAO, including after a mock
    ''' constructor call replaces it.
    ''' </summary>
    Private Shared tipoInstituicaoCredoraDao As ITipoInstituicaoCredoraDAO = factory.TipoInstituicaoCredoraDAO
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            tipoInstituicaoCredoraDao = factory.TipoInstituicaoCredoraDAO
        End If
        AutoMapperConfig.InicializarAutoMapperTipoInstituicaoCredora()
    End Sub
    ''' <summary>
    ''' Disposes the shared DAO, the same object every other instance holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CType(tipoInstituicaoCredoraDao, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns "" when the id is unknown, so callers can show the result directly.
    ''' </summary>
    Public Function ObterDescricao(parID As Integer, parDataBasePPA As DAODatabase) As String Implements ITipoInstituicaoCredoraServico.ObterDescricao
        Dim lTipoInstituicaoCredora As TipoInstituicaoCredora = tipoInstituicaoCredoraDao.Obter(parID, parDataBasePPA)

        Dim lDescricao As String
        If lTipoInstituicaoCredora Is Nothing Then
            lDescricao = ""
        Else
            lDescricao = lTipoInstituicaoCredora.Descricao
        End If

        Return lDescricao
    End Function

    ''' <summary>
    ''' Builds a new list with the rows in DAO order and no placeholder entry.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoInstituicaoCredoraViewModel) Implements ITipoInstituicaoCredoraServico.ObterTodos
        Dim lTipoInstituicaoCredoras As ICollection(Of TipoInstituicaoCredora) = tipoInstituicaoCredoraDao.ObterTodos(parDataBasePPA)
        Dim lTipoInstituicaoCredorasViewModel As New List(Of TipoInstituicaoCredoraViewModel)
        For Each TipoInstituicaoCredora As TipoInstituicaoCredora In lTipoInstituicaoCredoras
            lTipoInstituicaoCredorasViewModel.Add(Mapper.Map(Of TipoInstituicaoCredora, TipoInstituicaoCredoraViewModel)(TipoInstituicaoCredora))
        Next

        Return lTipoInstituicaoCredorasViewModel
    End Function

    ''' <summary>
    ''' Only builds the parameters. parSql goes to the DAO, which returns the SQL actually used, and
    ''' the search screen is run by the caller.
    ''' </summary>
    Public Function ObterParametroConsulta(parSql As String, parDataBasePPA As DAODatabase) As ParametroPesquisaTabela Implements ITipoInstituicaoCredoraServico.ObterParametroConsulta

        Dim lParamentro = New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                        tipoInstituicaoCredoraDao.ObterSqlConsultaTipoInstituicaoCredora(parSql),
                                        "Tipo de Instituição Credora",
                                        "TIPO_INSTITUICAO_CREDORA",
                                        "[Id] [Descricao]",
                                        "Id Descricao",
                                        "[Código] [Descrição]",
                                        "16 40",
                                        14000)
        Return lParamentro
    End Function

    ''' <summary>
    ''' Returns whatever success flag the DAO reports for the delete.
    ''' </summary>
    Public Function ExcluirRegistros(parDataBasePPA As DAODatabase) As Boolean Implements ITipoInstituicaoCredoraServico.ExcluirRegistros

        Return tipoInstituicaoCredoraDao.ExcluirRegistros(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Forwards the UF to the DAO, unlike the InicializarTabela methods of the other services,
    ''' which take only the database.
    ''' </summary>
    Public Function InicializarTabela(parUf As String, parDataBasePPA As DAODatabase) As Boolean Implements ITipoInstituicaoCredoraServico.InicializarTabela
        Return tipoInstituicaoCredoraDao.InicializarTabela(parUf, parDataBasePPA)
    End Function

End Class
