' Manages currency quotation records by mapping view models to domain entities with AutoMapper,
' persisting them through a shared DAO and writing an audit entry through a log service on a
' second database. The DAO factory, DAO and log service are Shared fields, so a constructor call
' replaces them for every instance. The constructor must run before any other method because it
' configures the mappings and creates the log service. Importar calls Adicionar for each item with
' logging turned off and stops at the first failure.
Option Strict Off
Option Explicit On

Imports FluentValidation
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6File
Imports System.ComponentModel
Imports System.Reflection
Imports System.Collections
Imports System.Collections.Generic
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports CP.Cripto
Imports System.Configuration

Public Class CotacaoMoedaServico
    Implements ICotacaoMoedaServico
    Implements IDisposable

    ''' <summary>
    ''' Assigned by every constructor call, so all instances use the log service of the most
    ''' recently constructed one.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Built when the type initializes, from the "ado.net" provider name, unless a mock-mode
    ''' constructor later replaces it.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared cotacaoMoedaDao As ICotacaoMoedaDao = factory.CotacaoMoedaDao

    ''' /// ----------------------------------------------------------------------------------------------------
    ''' /// <summary>   Dispose in the style of .Net. Derived classes shall implement this or IDisposable. </summary>
    ''' ///
    ''' /// <param name="disposing">    [in,out] Se não <c>false</c> está disposing. </param>
    ''' /// ----------------------------------------------------------------------------------------------------

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Both objects are Shared, so disposing any instance releases them for all instances,
        ' whatever the value of disposing.
        DirectCast(cotacaoMoedaDao, IDisposable).Dispose()
        logSistemaServico.Dispose()
    End Sub

    ''' /// ----------------------------------------------------------------------------------------------------
    ''' /// <summary>   Libera recursos. </summary>
    ''' /// ----------------------------------------------------------------------------------------------------

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, the provider name comes from the "DataProviderMock" app setting
    ''' in the executing assembly's config file, and the factory and DAO are rebuilt from it.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' A fixed logged-in user is set so that GerarViewModelLog can read cdUsuario without a
            ' real login.
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel() With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            cotacaoMoedaDao = factory.CotacaoMoedaDao
        End If
        ' Mappings must be configured before any Mapper.Map call in this class.
        AutoMapperConfig.InicializarAutoMapperCotacaoMoeda()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' The Description attributes give the action words placed at the start of each log text
    ''' through FugObterDescricaoEnumerador.
    ''' </summary>
    Private Enum AcaoLog
        <Description("Inclusão")>
        Inclusao = 1
        <Description("Edição")>
        Edicao = 2
        <Description("Exclusão")>
        Exclusao = 3
    End Enum

    Public Overloads Function Adicionar(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase, parImportacao As Boolean) As Boolean Implements ICotacaoMoedaServico.Adicionar
        Dim oCotacaoMoeda As CotacaoMoeda = Mapper.Map(Of CotacaoMoedaViewModel, CotacaoMoeda)(parCotacaoMoedaViewModel)

        If Not oCotacaoMoeda.EhValido() Then
            ' Errors collected on the entity by EhValido are handed to TratamentoExcecoes before
            ' the insert is attempted.
            TratamentoExcecoes.sugRepassaMensagemExcecao(DirectCast(oCotacaoMoeda, EntidadeBase(Of CotacaoMoeda)).Erros)
        End If

        ' Returns False if the DAO insert fails. During an import it returns True with no log
        ' entry. Otherwise it returns the result of writing the log entry to parDatabaseMovto.
        If cotacaoMoedaDao.Adicionar(oCotacaoMoeda, parDataBasePPA) Then
            If parImportacao = False Then
                Return logSistemaServico.Adicionar(GerarViewModelLog(RetornarDescricaoLog(AcaoLog.Inclusao, parCotacaoMoedaViewModel, parDataBasePPA)), parDatabaseMovto)
            End If

            Return True
        Else
            Return False
        End If
    End Function

    Public Overloads Function Atualizar(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDatabasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements ICotacaoMoedaServico.Atualizar
        Dim oCotacaoMoeda As CotacaoMoeda = Mapper.Map(Of CotacaoMoedaViewModel, CotacaoMoeda)(parCotacaoMoedaViewModel)

        If Not oCotacaoMoeda.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(DirectCast(oCotacaoMoeda, EntidadeBase(Of CotacaoMoeda)).Erros)
        End If

        ' Unlike Adicionar, an update always writes a log entry.
        If cotacaoMoedaDao.Atualizar(oCotacaoMoeda, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(RetornarDescricaoLog(AcaoLog.Edicao, parCotacaoMoedaViewModel, parDatabasePPA)), parDatabaseMovto)
        Else
            Return False
        End If

    End Function

    Public Overloads Function Remover(parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements ICotacaoMoedaServico.Remover
        ' Only Id selects the row to delete. CodigoMoeda and DataCotacao from the view model are
        ' still read afterwards to build the log text.
        If cotacaoMoedaDao.Remover(parCotacaoMoedaViewModel.Id, parDataBasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(RetornarDescricaoLog(AcaoLog.Exclusao, parCotacaoMoedaViewModel, parDataBasePPA)), parDatabaseMovto)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Bulk removal by date range with no currency filter and no log entry.
    ''' </summary>
    Public Overloads Function RemoverTodas(parInicial As Date, parDataFinal As Date, parDataBasePPA As DAODatabase) As Boolean Implements ICotacaoMoedaServico.RemoverTodas
        Return cotacaoMoedaDao.RemoverTodas(parInicial, parDataFinal, parDataBasePPA)
    End Function


    Public Overloads Function Obter(parCodigo As Integer, parDataBasePPA As DAODatabase) As CotacaoMoedaViewModel Implements ICotacaoMoedaServico.Obter
        Return Mapper.Map(Of CotacaoMoeda, CotacaoMoedaViewModel)(cotacaoMoedaDao.Obter(parCodigo, parDataBasePPA))
    End Function

    ''' <summary>
    ''' This overload selects by code and quotation date, while the one above uses the code alone.
    ''' </summary>
    Public Overloads Function Obter(parCodigo As Integer, parDataCotacao As Date, parDataBasePPA As DAODatabase) As CotacaoMoedaViewModel Implements ICotacaoMoedaServico.Obter
        Return Mapper.Map(Of CotacaoMoeda, CotacaoMoedaViewModel)(cotacaoMoedaDao.Obter(parCodigo, parDataCotacao, parDataBasePPA))
    End Function


    Private Function ICotacaoMoedaServico_ObterTodas(parMoeda As Integer, parDataInicialCotacao As Date, parDataFinalCotacao As Date, parDataBasePPA As DAODatabase) As ICollection(Of CotacaoMoedaViewModel) Implements ICotacaoMoedaServico.ObterTodas

        Dim listaCotacaoMoedaViewModel As New List(Of CotacaoMoedaViewModel)
        ' For Each requires a non-null collection here; an empty one yields an empty list.
        Dim listaCotacaoMoeda As ICollection(Of CotacaoMoeda) = cotacaoMoedaDao.ObterTodas(parMoeda, parDataInicialCotacao, parDataFinalCotacao, parDataBasePPA)
        For Each oCotacaoMoeda As CotacaoMoeda In listaCotacaoMoeda
            Dim oCotacaoMoedaViewModel As CotacaoMoedaViewModel = Mapper.Map(Of CotacaoMoeda, CotacaoMoedaViewModel)(oCotacaoMoeda)
            listaCotacaoMoedaViewModel.Add(oCotacaoMoedaViewModel)
        Next

        Return listaCotacaoMoedaViewModel
    End Function

    Public Overloads Function Importar(parMoeda As String, parListaCotacaoMoedaViewModel As ICollection(Of CotacaoMoedaViewModel), parDataBasePPA As DAODatabase, parDatabaseMovto As DAODatabase) As Boolean Implements ICotacaoMoedaServico.Importar
        Dim oBarraProgresso As BarraProgresso

        ' The progress total is the item count, and the bar is captioned with the currency string.
        oBarraProgresso = New BarraProgresso($"{parMoeda}", parListaCotacaoMoedaViewModel.Count)

        For Each oCotacaoMoedaViewModel As CotacaoMoedaViewModel In parListaCotacaoMoedaViewModel
            ' Passing True skips per-item logging. On the first failure the method returns False
            ' without calling Finaliza, and items added before that failure are not undone here.
            If Not Adicionar(oCotacaoMoedaViewModel, parDataBasePPA, parDatabaseMovto, True) Then
                Return False
            Else
                oBarraProgresso.Incrementa()
            End If
        Next
        oBarraProgresso.Finaliza()
        Return True
    End Function

    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        ' The log record holds the entry system code, the creating UG, the current user's code,
        ' the quotation form identifier and its description, the current date and the task text.
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), ParametrosSistema.UGCriacao, UsuarioLogadoSistema.Usuario.cdUsuario, enuFormulario.frmCotacaoMoeda, FuncoesCalendario.fugObterDataCorrente(), FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.frmCotacaoMoeda), parTarefa)
    End Function

    Private Function RetornarDescricaoLog(parAcao As CotacaoMoedaServico.AcaoLog, parCotacaoMoedaViewModel As CotacaoMoedaViewModel, parDataBasePPA As DAODatabase) As String
        ' A new MoedaServico is created on each call only to look up the currency name for the log
        ' text.
        Dim oMoedaServico As IMoedaServico = New MoedaServico(False)
        Dim oMoedaViewModel As MoedaViewModel = oMoedaServico.Obter(parCotacaoMoedaViewModel.CodigoMoeda, parDataBasePPA)

        Dim parTarefa As String = String.Empty
        parTarefa = $"{FuncoesGerais.FugObterDescricaoEnumerador(parAcao)} Cotação - "
        parTarefa += $"{oMoedaViewModel.Nome} - "
        ' The date is converted with CStr and then formatted by Format6 using the pattern
        ' "dd/MM/YYYY".
        parTarefa += $"{Format6(CStr(parCotacaoMoedaViewModel.DataCotacao), "dd/MM/YYYY", 0, 0)}"
        ' Deletions omit the quotation value. For example, an edit with Cotacao 5.1 produces
        ' "Edição Cotação - <currency name> - <date> - 5.1000", and the decimal separator follows
        ' the current culture.
        If parAcao <> AcaoLog.Exclusao Then parTarefa += $" - {parCotacaoMoedaViewModel.Cotacao.ToString("##0.0000")}"

        Return parTarefa
    End Function

End Class
