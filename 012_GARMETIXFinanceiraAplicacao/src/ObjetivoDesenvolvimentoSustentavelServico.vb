' Serves Objetivo de Desenvolvimento Sustentável records: lookups by id or code, the full list
' mapped to view models, table initialisation, and an interactive search that returns the chosen
' code. All data access goes through a DAO held in shared fields, which the mock constructor flag
' replaces for every instance. The constructor must run before any Mapper.Map call, because it
' registers the AutoMapper configuration. The lookup helpers turn a missing record into 0 or an
' empty string instead of passing Nothing on.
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

Public Class ObjetivoDesenvolvimentoSustentavelServico
    Implements IObjetivoDesenvolvimentoSustentavelServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' This field is Shared, so all instances use one DAO, and a mock constructor call swaps it for
    ''' everyone.
    ''' </summary>
    Private Shared ObjetivoDesenvolvimentoSustentavelDao As IObjetivoDesenvolvimentoSustentavelDAO = factory.ObjetivoDesenvolvimentoSustentavelDAO
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ObjetivoDesenvolvimentoSustentavelDao = factory.ObjetivoDesenvolvimentoSustentavelDAO
        End If
        ' Registers the mappings that ObterTodos and Obter rely on.
        AutoMapperConfig.InicializarAutoMapperObjetivoDesenvolvimentoSustentavel()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        CType(ObjetivoDesenvolvimentoSustentavelDao, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Looks the record up by code and returns its Id, or 0 when the DAO finds none. The declared
    ''' String return type converts the Integer, so callers receive text such as "0".
    ''' </summary>
    Public Function ObterIDPorCodigo(ByVal parCodigo As Integer, ByVal parDataBasePPA As DAODatabase) As String Implements IObjetivoDesenvolvimentoSustentavelServico.ObterIDPorCodigo
        Dim lObjetivoDesenvolvimentoSustentavel As ObjetivoDesenvolvimentoSustentavel = ObjetivoDesenvolvimentoSustentavelDao.ObterIDPorCodigo(parCodigo, parDataBasePPA)

        Dim lId As Integer
        If lObjetivoDesenvolvimentoSustentavel Is Nothing Then
            lId = 0
        Else
            lId = lObjetivoDesenvolvimentoSustentavel.Id
        End If

        Return lId
    End Function

    ''' <summary>
    ''' Looks the record up by id, not code, and returns "" when no record exists, so callers need
    ''' no Nothing check.
    ''' </summary>
    Public Function ObterDescricao(parID As Integer, parDataBasePPA As DAODatabase) As String Implements IObjetivoDesenvolvimentoSustentavelServico.ObterDescricao
        Dim lObjetivoDesenvolvimentoSustentavel As ObjetivoDesenvolvimentoSustentavel = ObjetivoDesenvolvimentoSustentavelDao.Obter(parID, parDataBasePPA)

        Dim lDescricao As String
        If lObjetivoDesenvolvimentoSustentavel Is Nothing Then
            lDescricao = ""
        Else
            lDescricao = lObjetivoDesenvolvimentoSustentavel.Descricao
        End If

        Return lDescricao
    End Function

    ''' <summary>
    ''' Maps every DAO row, in order, into a new list; there is no placeholder entry here.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of ObjetivoDesenvolvimentoSustentavelViewModel) Implements IObjetivoDesenvolvimentoSustentavelServico.ObterTodos
        Dim lObjetivoDesenvolvimentoSustentavels As ICollection(Of ObjetivoDesenvolvimentoSustentavel) = ObjetivoDesenvolvimentoSustentavelDao.ObterTodos(parDataBasePPA)
        Dim lObjetivoDesenvolvimentoSustentavelsViewModel As New List(Of ObjetivoDesenvolvimentoSustentavelViewModel)
        For Each objetivoDesenvolvimentoSustentavel As ObjetivoDesenvolvimentoSustentavel In lObjetivoDesenvolvimentoSustentavels
            lObjetivoDesenvolvimentoSustentavelsViewModel.Add(Mapper.Map(Of ObjetivoDesenvolvimentoSustentavel, ObjetivoDesenvolvimentoSustentavelViewModel)(objetivoDesenvolvimentoSustentavel))
        Next

        Return lObjetivoDesenvolvimentoSustentavelsViewModel
    End Function

    Public Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IObjetivoDesenvolvimentoSustentavelServico.InicializarTabela
        Return ObjetivoDesenvolvimentoSustentavelDao.InicializarTabela(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Opens the search screen with SQL supplied by the DAO. On a selection, the chosen view
    ''' model's Codigo is written to parRetorno and True is returned. On False, parRetorno keeps the
    ''' caller's value.
    ''' </summary>
    Public Function ConsultaObjetivoDesenvolvimentoSustentavel(ByRef parRetorno As Int32, parDataBasePPA As DAODatabase) As Boolean Implements IObjetivoDesenvolvimentoSustentavelServico.ConsultaObjetivoDesenvolvimentoSustentavel
        Dim lObjetivoDesenvolvimentoSustentavel As New ObjetivoDesenvolvimentoSustentavel
        Dim lObjetivoDesenvolvimentoSustentavelVM As New ObjetivoDesenvolvimentoSustentavelViewModel
        Dim lStrSQL As String = ""

        If PesquisaTabela.fugExecutaTelaConsulta(Of ObjetivoDesenvolvimentoSustentavelViewModel)(
            New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                        ObjetivoDesenvolvimentoSustentavelDao.ObterSqlConsultaObjetivoDesenvolvimentoSustentavel(lStrSQL),
                                        "Objetivo de Desenvolvimento Sustentável",
                                        "",
                                        "CODIGO @DESCRICAO",
                                        "Codigo",
                                        "[Código] [Descrição]",
                                        "7 250",
                                        10000), lObjetivoDesenvolvimentoSustentavelVM) Then
            ' Hands back the code, not the Id; pass it to ObterIDPorCodigo to get the Id.
            parRetorno = lObjetivoDesenvolvimentoSustentavelVM.Codigo
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps the DAO record for this id straight through, with none of the empty-record substitution
    ''' that ObterDescricao performs.
    ''' </summary>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ObjetivoDesenvolvimentoSustentavelViewModel Implements IObjetivoDesenvolvimentoSustentavelServico.Obter
        Return Mapper.Map(Of ObjetivoDesenvolvimentoSustentavel, ObjetivoDesenvolvimentoSustentavelViewModel)(ObjetivoDesenvolvimentoSustentavelDao.Obter(parID, parDataBasePPA))
    End Function
End Class
