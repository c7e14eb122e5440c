Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

#Region "Implementacao"
''' <summary>
''' Classe para manipulação de MetaDesenvolvimentoSustentavel
''' Classe que obtém e insere dados relacionados a negócios sobre MetaDesenvolvimentoSustentavel
''' </summary>
''' <remarks></remarks>
Public Class MetaDesenvolvimentoSustentavelServico
    Implements IMetaDesenvolvimentoSustentavelServico

    ''' <summary>
    ''' Shared: one DAO serves every instance, and passing True to the constructor swaps it for
    ''' all of them.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared MetaDesenvolvimentoSustentavelDao As IMetaDesenvolvimentoSustentavelDAO = factory.MetaDesenvolvimentoSustentavelDAO

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            ' The provider name comes from the DataProviderMock setting in this assembly's
            ' config file.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            MetaDesenvolvimentoSustentavelDao = factory.MetaDesenvolvimentoSustentavelDAO
        End If
        AutoMapperConfig.InicializarAutoMapperMetaDesenvolvimentoSustentavel()
    End Sub

    Public Sub Dispose() Implements IMetaDesenvolvimentoSustentavelServico.Dispose
        ' Disposes the shared DAO, which other instances of this class also use.
        MetaDesenvolvimentoSustentavelDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Obtém (um/a) MetaDesenvolvimentoSustentavel
    ''' </summary>
    ''' <param name="parCodigo">id da MetaDesenvolvimentoSustentavel</param>
    ''' <returns>Uma MetaDesenvolvimentoSustentavel</returns>
    ''' <remarks></remarks>
    Public Function ObterIDPorCodigo(ByVal parCodigo As Integer, parDataBasePPA As DAODatabase) As String Implements IMetaDesenvolvimentoSustentavelServico.ObterIDPorCodigo
        Dim _MetaDesenvolvimentoSustentavel As MetaDesenvolvimentoSustentavel = MetaDesenvolvimentoSustentavelDao.ObterIDPorCodigo(parCodigo, parDataBasePPA)

        If (_MetaDesenvolvimentoSustentavel Is Nothing) Then
            ' The function returns String, so a missing meta reaches callers as "0" and a
            ' found one as its Id in text form.
            Return 0
        Else
            Return _MetaDesenvolvimentoSustentavel.Id
        End If

    End Function

    ''' <summary>
    ''' Obtém (um/a) MetaDesenvolvimentoSustentavel
    ''' </summary>
    ''' <param name="parID">id da MetaDesenvolvimentoSustentavel</param>
    ''' <returns>Uma MetaDesenvolvimentoSustentavel</returns>
    ''' <remarks></remarks>
    Public Function Obter(ByVal parID As Integer, parDataBasePPA As DAODatabase) As MetaDesenvolvimentoSustentavelViewModel Implements IMetaDesenvolvimentoSustentavelServico.Obter
        Dim _MetaDesenvolvimentoSustentavel As MetaDesenvolvimentoSustentavel = MetaDesenvolvimentoSustentavelDao.Obter(parID, parDataBasePPA)
        Dim retorno As MetaDesenvolvimentoSustentavelViewModel
        ' A new objective service is built on every call.
        Dim ObjetivoDesenvolvimentoSustentavelServico As New ObjetivoDesenvolvimentoSustentavelServico(False)

        retorno = Mapper.Map(Of MetaDesenvolvimentoSustentavel, MetaDesenvolvimentoSustentavelViewModel)(_MetaDesenvolvimentoSustentavel)
        ' The objective is loaded only when a meta was mapped; a missing id returns Nothing
        ' without querying the objective.
        If retorno IsNot Nothing Then
            ' The objective id comes from the domain entity; the view model's Objetivo is
            ' filled from that lookup.
            retorno.Objetivo = ObjetivoDesenvolvimentoSustentavelServico.Obter(_MetaDesenvolvimentoSustentavel.IdObjetivo, parDataBasePPA)
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' Avalia se um objetivo já está associado a uma meta
    ''' <param name="parIDObjetivo">id do objetivo</param>
    ''' <param name="parIDMeta">id da meta</param>
    ''' <returns>Boolean</returns>
    ''' chamado: 418407
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ExisteMetaPorObjetivo(ByVal parIDObjetivo As Integer, parIDMeta As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelServico.ExisteMetaPorObjetivo
        Return MetaDesenvolvimentoSustentavelDao.ExisteMetaPorObjetivo(parIDObjetivo, parIDMeta, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Obtém todos os Meta de Desenvolvimento Sustentável ja cadastradas
    ''' </summary>
    ''' <returns>Lista com todas as Meta de Desenvolvimento Sustentável</returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of MetaDesenvolvimentoSustentavelViewModel) Implements IMetaDesenvolvimentoSustentavelServico.ObterTodos
        Dim _MetaDesenvolvimentoSustentavel = MetaDesenvolvimentoSustentavelDao.ObterTodos(parDataBasePPA)
        Dim _listaMetaDesenvolvimentoSustentavelViewModel = New List(Of MetaDesenvolvimentoSustentavelViewModel)()

        For Each item In _MetaDesenvolvimentoSustentavel
            _listaMetaDesenvolvimentoSustentavelViewModel.Add(Mapper.Map(Of MetaDesenvolvimentoSustentavel, MetaDesenvolvimentoSustentavelViewModel)(item))
        Next

        Return _listaMetaDesenvolvimentoSustentavelViewModel
    End Function

    ''' <summary>
    ''' Inserir a MetaDesenvolvimentoSustentavel no encerramento de contexto de uso
    ''' </summary>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>True para sucesso</returns>
    ''' <remarks></remarks>
    Public Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelServico.InicializarTabela
        Return MetaDesenvolvimentoSustentavelDao.InicializarTabela(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Atualizar a MetaDesenvolvimentoSustentavel no encerramento de contexto de uso
    ''' </summary>
    ''' <param name="parDataBasePPA">DAODatabase - Objeto de conexão para selecionar o banco da prefeitura</param>
    ''' <returns>True para sucesso</returns>
    ''' <remarks></remarks>
    Public Function AtualizarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelServico.AtualizarTabela
        Return MetaDesenvolvimentoSustentavelDao.AtualizarTabela(parDataBasePPA)
    End Function

    ''' <summary>
    ''' Obtem Meta de Desenvolvimento Sustentável com código unico 
    ''' </summary>
    ''' <param name="parsql">Meta de Desenvolvimento Sustentável sql</param>
    ''' <returns>FunçMeta de Desenvolvimento Sustentável</returns>
    ''' <remarks></remarks>
    Public Function ConsultaMetaDesenvolvimentoSustentavel(ByRef parRetorno As Integer, ByVal parsql As String, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelServico.ConsultaMetaDesenvolvimentoSustentavel

        Dim _metaDesenvolvimentoSustentavel = New MetaDesenvolvimentoSustentavel()
        Dim _paraoConsulta As ParametroPesquisaTabela
        Dim _funcaoViewModel As New MetaDesenvolvimentoSustentavelViewModel()

        Dim meta = MetaDesenvolvimentoSustentavelDao.ObterSqlConsultaMetaDesenvolvimentoSustentavel(parsql)

        ' Two display fields, two headers and two widths, in the same order; keep them in
        ' step. The chosen row is read back through Codigo.
        _paraoConsulta = New ParametroPesquisaTabela(parDataBasePPA.Connect, meta, "Meta de Desenvolvimento Sustentável", "", "CODIGO @DESCRICAO", "Codigo", "[Código] [Descrição]", "7 1000", 10000.0F)

        ' parRetorno is written only when a row is chosen; on False it keeps the caller's
        ' value.
        If PesquisaTabela.fugExecutaTelaConsulta(Of MetaDesenvolvimentoSustentavelViewModel)(_paraoConsulta, _funcaoViewModel) Then
            parRetorno = _funcaoViewModel.Codigo
            Return True
        End If

        Return False
    End Function

End Class      'class MetaDesenvolvimentoSustentavelServico
#End Region '/ Implementacao
