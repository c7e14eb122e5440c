' Adds and removes per-date blocks for a financial product, and tells whether a given date is
' blocked. Each write first calls the DAO. Only if that succeeds does it add an audit entry
' through LogSistemaServico on the same DAODatabase the caller passed. Reads map DAO entities to
' view models with AutoMapper, whose mapping the constructor initialises, and ValidarDataBloqueio
' scans that list for a match. Provider, factory, DAO and log service are Shared, so every
' instance uses the same ones.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio

Imports System.Configuration
Imports System.Reflection
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class ConciliacaoBancariaBloqueioServico
    Implements IConciliacaoBancariaBloqueioServico

    ''' <summary>
    ''' The Shared fields are first set with the ado.net provider when the type is initialised. A
    ''' constructor call with dataProviderMock True replaces them for all instances.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared conciliacaoBancariaBloqueioDao As IConciliacaoBancariaBloqueioDao = factory.ConciliacaoBancariaBloqueioDao
    ''' <summary>
    ''' Every constructor call replaces this field, so the most recently built instance decides
    ''' which log service all instances use.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    ''' <summary>
    ''' Disposes the Shared DAO, which is the same object for every instance of this class.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        conciliacaoBancariaBloqueioDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            ' Reads the DataProviderMock setting from the executing assembly's own configuration
            ' file, opened by its file location.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            conciliacaoBancariaBloqueioDao = factory.ConciliacaoBancariaBloqueioDao
        End If
        AutoMapperConfig.InicializarAutoMapperConciliacaoBancariaBloqueio()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds the audit entry for the block form from the system code, the UG, the logged user, the
    ''' form and its description, the current date and the task text passed in.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(
                FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                ParametrosSistema.UGCriacao,
                UsuarioLogadoSistema.Usuario.cdUsuario,
                enuFormulario.BloqueioProdutosAplicacaoFinanceira,
                FuncoesCalendario.fugObterDataCorrente(),
                FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.BloqueioProdutosAplicacaoFinanceira),
                parTarefa)
    End Function

    Public Function Adicionar(parDtBloqueio As DateTime, parDiaBloqueio As Short, parMesBloqueio As Short, parIdProdutoFinanceiro As Integer, parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioServico.Adicionar
        ' The log is written only after the insert succeeds, and its result becomes the return
        ' value, so True means both steps succeeded. The task text shows the day as
        ' day/month/four-digit year.
        If (conciliacaoBancariaBloqueioDao.Adicionar(parDtBloqueio, parDiaBloqueio, parMesBloqueio, parIdProdutoFinanceiro, parDataBaseMvto)) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Dia {0:dd/MM/yyyy} - bloqueado", parDtBloqueio)), parDataBaseMvto)
        Else
            ' On a failed insert the message goes to TratamentoExcecoes and no log entry is
            ' written.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na inclusão de bloqueio!")
            Return False
        End If
    End Function

    Public Function Remover(parDtBloqueio As DateTime, parIdProdutoFinanceiro As Integer, parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioServico.Remover
        If (conciliacaoBancariaBloqueioDao.Remover(parDtBloqueio, parIdProdutoFinanceiro, parDataBaseMvto)) Then
            ' Same order as Adicionar: delete first, then log the day as unblocked on the same
            ' database context.
            Return logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Dia {0:dd/MM/yyyy} - desbloqueado", parDtBloqueio)), parDataBaseMvto)
        Else
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na exclusão de bloqueio!")
            Return False
        End If
    End Function

    Public Function ObterBloqueioProdutoFinanceiro(parIdProdutoFinanceiro As Integer, parDataLimite As DateTime, parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoBancariaBloqueioViewModel) Implements IConciliacaoBancariaBloqueioServico.ObterBloqueioProdutoFinanceiro
        Dim lstConciliacoesBancariasBloqueio As List(Of ConciliacaoBancariaBloqueioViewModel) = New List(Of ConciliacaoBancariaBloqueioViewModel)
        Dim bloqueioViewModel As ConciliacaoBancariaBloqueioViewModel

        ' An empty DAO result gives an empty list.
        For Each itemBloqueio As ConciliacaoBancariaBloqueio In conciliacaoBancariaBloqueioDao.ObterBloqueioProdutoFinanceiro(parIdProdutoFinanceiro, parDataLimite, parDataBaseMvto)
            bloqueioViewModel = AutoMapper.Mapper.Map(Of ConciliacaoBancariaBloqueio, ConciliacaoBancariaBloqueioViewModel)(itemBloqueio)
            lstConciliacoesBancariasBloqueio.Add(bloqueioViewModel)
        Next

        Return lstConciliacoesBancariasBloqueio
    End Function

    ''' <summary>
    ''' Returns False as soon as a block for the product, read up to parDataLimite, has the same
    ''' DataBloqueio, day and month as parDtConciliacao. Returns True when none matches. DateTime
    ''' equality compares the time of day too, so the stored date and the argument must match
    ''' exactly.
    ''' </summary>
    Public Function ValidarDataBloqueio(parDtConciliacao As DateTime, parIdProdutoFinanceiro As Integer, parDataLimite As DateTime, parDataBaseMvto As DAODatabase) As Boolean Implements IConciliacaoBancariaBloqueioServico.ValidarDataBloqueio
        Dim lstConciliacoesBancariasBloqueio As List(Of ConciliacaoBancariaBloqueioViewModel) = New List(Of ConciliacaoBancariaBloqueioViewModel)

        lstConciliacoesBancariasBloqueio = ObterBloqueioProdutoFinanceiro(parIdProdutoFinanceiro, parDataLimite, parDataBaseMvto)

        For Each bloqueio In lstConciliacoesBancariasBloqueio
            If bloqueio.DataBloqueio = parDtConciliacao AndAlso bloqueio.DiaBloqueio = parDtConciliacao.Day AndAlso
                bloqueio.MesBloqueio = parDtConciliacao.Month Then

                Return False
            End If
        Next

        Return True
    End Function

End Class
