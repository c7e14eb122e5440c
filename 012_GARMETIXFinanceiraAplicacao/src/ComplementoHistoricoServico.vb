' Records and maintains history complements: it maps view models to ComplementoHistorico entities,
' validates them, inserts or updates them through a data-access object built by a provider
' factory, and writes a system log entry for each write. New records get their number from the
' next-numbering service against the PPA database, while the record and its log go to the movement
' database. The DAO, the factory and both helper services live in Shared fields, so every instance
' uses whatever the most recent constructor set. The constructor must run before any mapping call
' because it registers the AutoMapper configuration.
Imports Microsoft.VisualBasic
Imports System
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ComplementoHistoricoServico 
    Implements IComplementoHistoricoServico
    Implements IDisposable

    ''' <summary>
    ''' These are Shared, not per instance: each constructor overwrites both services, so all
    ''' instances, and Dispose, use the ones created last.
    ''' </summary>
    Private Shared proximaNumeracaoServico As IProximaNumeracaoServico
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' This is evaluated once when the type is first used, so the default "ado.net" DAO is obtained
    ''' even when a constructor later swaps in the mock provider.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared complementoHistoricoDao As IComplementoHistoricoDAO = factory.ComplementoHistoricoDao

    ''' <summary>
    ''' The disposing flag is ignored; it disposes the Shared DAO and services, which other
    ''' instances of this class also hold.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        complementoHistoricoDao.Dispose()
        proximaNumeracaoServico.Dispose()
        logSistemaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, the provider name is read from the DataProviderMock app setting
    ''' of the executing assembly's configuration file, and the Shared factory and DAO are rebuilt
    ''' from it; the same flag goes to the helper services so they pick the same provider.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            complementoHistoricoDao = factory.ComplementoHistoricoDao
        End If
        proximaNumeracaoServico = New ProximaNumeracaoServico(dataProviderMock)
        logSistemaServico = New LogSistemaServico(dataProviderMock)
        AutoMapperConfig.InicializarAutoMapperComplementoHistorico()
    End Sub

    Public Function ObterComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBase As DAODatabase) As ComplementoHistoricoViewModel Implements IComplementoHistoricoServico.ObterComplemento
        ' Mapping the DAO result to the view model relies on the configuration registered in the
        ' constructor.
        Return AutoMapper.Mapper.Map(Of ComplementoHistorico, ComplementoHistoricoViewModel)(complementoHistoricoDao.ObterComplemento(parcdUnidadeGestora, parnrComplemento, parDataBase))
    End Function
    Public Function ExisteComplemento(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBase As DAODatabase) As Boolean Implements IComplementoHistoricoServico.ExisteComplemento
        Return complementoHistoricoDao.ExisteComplemento(parcdUnidadeGestora, parnrComplemento, parDataBase)
    End Function

    ' grava o  log da operacao 
    Private Function funGravaLog(parInclusao As Boolean, parComplemento As ComplementoHistoricoViewModel, parDataBaseMovto As DAODatabase) As Boolean
        ' The text is built from the view model; for example, an insert for unit 3 that received
        ' number 57 gives "Inclusão ComplementoHistorico:  cdUnidadeGestora: 3 nrComplHistorico:
        ' 57".
        Dim vpstDescricao As String = If(parInclusao = True, "Inclusão ", "Atualização ") & "ComplementoHistorico: "
        vpstDescricao &= " cdUnidadeGestora: " & parComplemento.cdUnidadeGestora
        vpstDescricao &= " nrComplHistorico: " & parComplemento.nrComplHistorico

        ' cdUsuario is narrowed with CShort, which raises OverflowException for a value outside
        ' the Short range.
        Dim vpLogSistema As LogSistemaViewModel = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), parComplemento.cdUnidadeGestora, CShort(parComplemento.cdUsuario), parComplemento.dtMovimento, parComplemento.DescricaoLog, vpstDescricao)
        Return logSistemaServico.Adicionar(vpLogSistema, parDataBaseMovto)
    End Function

    ' adiciona ou atualiza o complemento do historico
    Public Function AdicionarAtualizar(ByRef parComplemento As ComplementoHistoricoViewModel, parDataBaseMvto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IComplementoHistoricoServico.AdicionarAtualizar
        Dim vpComplemento As ComplementoHistorico = AutoMapper.Mapper.Map(Of ComplementoHistoricoViewModel, ComplementoHistorico)(parComplemento)

        Dim vpInclusao As Boolean = False
        ' Blank or whitespace-only text is treated as nothing to store, so it returns True with no
        ' write and no log.
        If String.IsNullOrWhiteSpace(vpComplemento.DsComplHistorico) Then
            Return True
        End If
        ' An invalid entity has its Erros passed to sugRepassaMensagemExcecao, and the method
        ' returns False.
        If Not vpComplemento.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(vpComplemento.Erros)
            Return False
        End If

        ' A positive number selects an update of an existing record; zero or a negative number
        ' selects an insert with a freshly generated number.
        If vpComplemento.NrComplHistorico > 0 Then

            If Not complementoHistoricoDao.ExisteComplemento(vpComplemento.CdUnidadeGestora, vpComplemento.NrComplHistorico, parDataBaseMvto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na busca do Complemento de Histórico. O registro a ser atualizado (" & vpComplemento.NrComplHistorico & ") não existe na tabela.")
            End If
            If Not complementoHistoricoDao.Atualizar(vpComplemento, parDataBaseMvto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o complemento do histórico.")
            End If
        Else
            vpInclusao = True

            ' The number comes from the ComplHistorico sequence in the PPA database, while the
            ' record itself goes to the movement database.
            vpComplemento.NrComplHistorico = CInt(proximaNumeracaoServico.ObterProximaNumeracao(enumProximaNumeracao.ComplHistorico, 0, -1, parDataBasePPA))

            If Not complementoHistoricoDao.Adicionar(vpComplemento, parDataBaseMvto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o complemento do histórico.")
            End If
        End If
        ' The number is copied back into the ByRef view model before logging because funGravaLog
        ' reads it from parComplemento; swapping these steps would log the old value, such as 0,
        ' for inserts.
        parComplemento.nrComplHistorico = vpComplemento.NrComplHistorico

        If Not funGravaLog(vpInclusao, parComplemento, parDataBaseMvto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")
        End If

        Return True
    End Function

    Public Function Adicionar(ByRef parComplemento As ComplementoHistoricoViewModel, pardtMovimento As Date, parDataBaseMvto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IComplementoHistoricoServico.Adicionar
        Dim vpComplemento As ComplementoHistorico = AutoMapper.Mapper.Map(Of ComplementoHistoricoViewModel, ComplementoHistorico)(parComplemento)

        ' Unlike AdicionarAtualizar, only an empty string skips the insert, so whitespace-only
        ' text is stored, and no validation is run here.
        If vpComplemento.DsComplHistorico.Length = 0 Then Return True

        vpComplemento.NrComplHistorico = CInt(proximaNumeracaoServico.ObterProximaNumeracao(enumProximaNumeracao.ComplHistorico, 0, -1, parDataBasePPA))

        If Not complementoHistoricoDao.Adicionar(vpComplemento, parDataBaseMvto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o complemento do histórico.")
        End If

        Dim vstDescricao As String = "Inclusão ComplementoHistorico: "
        vstDescricao &= " cdUnidadeGestora: " & vpComplemento.CdUnidadeGestora
        vstDescricao &= " nrComplHistorico: " & vpComplemento.NrComplHistorico

        ' The log uses user 0, an empty log description and the movement date passed in, because
        ' this overload does not take them from the view model.
        Dim vpLogSistema As LogSistemaViewModel = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), vpComplemento.CdUnidadeGestora, CShort(0), pardtMovimento, "", vstDescricao)
        If Not logSistemaServico.Adicionar(vpLogSistema, parDataBaseMvto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")
        End If
        ' The generated number is returned to the caller through the ByRef argument.
        parComplemento.nrComplHistorico = vpComplemento.NrComplHistorico

        Return True
    End Function

    Public Function Remover(parcdUnidadeGestora As Short, parnrComplemento As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoServico.Remover
        Return complementoHistoricoDao.Remover(parcdUnidadeGestora, parnrComplemento, parDataBaseMovto)
    End Function

End Class
