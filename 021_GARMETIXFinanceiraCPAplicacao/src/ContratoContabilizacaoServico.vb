' Posts contract accounting events through an injected IclsContrato: signature, value changes,
' rescission and its reversal, addition and removal of termos aditivos, and contract removal. Each
' public method first loads the contract through Shared DAOs, with contracts and terms from the
' PPA database and saldo, movements and parameters from the CPE database. Several methods then run
' a Pode* check that gathers domain rule failures into a local NotificationContext and throws
' DomainException if any exist. Next they fill a ContratoContabilizacaoViewModel and map
' everything into IclsContrato. Postings end in Executa and throw ContabilizacaoContratoException
' on failure, while removals end in Exclui and pass the message to TratamentoExcecoes.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Reflection
Imports System.Configuration

Public Class ContratoContabilizacaoServico
    Implements IContratoContabilizacaoServico

#Region "Variáveis privadas"
    ''' <summary>
    ''' The injected object that performs the posting or removal. Executa and Exclui take no
    ''' contract argument, so the Map*From calls must load it before either one runs.
    ''' </summary>
    Private _clsContrato As IclsContrato
    ''' <summary>
    ''' Backing field for Notifications, set to a new context by the constructor. The Pode* checks
    ''' declare locals with the same name, so their messages never reach this field.
    ''' </summary>
    Private _Notifications As NotificationContext
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' A second factory, from the Financeira.Dados namespace and built from the same provider name,
    ''' supplies only ParametrosMovimentoDao.
    ''' </summary>
    Private Shared factoryDados As GARMETIX.Financeira.Dados.IDaoFactory = GARMETIX.Financeira.Dados.DaoFactories.GetFactory(provider)
    Private Shared _saldoContratoDAO As IContratoSaldoDAO = factory.ContratoSaldoDAO
    Private Shared _contratoDAO As IContratoDAO = factory.ContratoDAO
    Private Shared _termoAditivoDAO As ITermoAditivoContratoDAO = factory.TermoAditivoContratoDAO
    Private Shared _parametrosMovimentoDAO As GARMETIX.Financeira.Dados.IParametrosMovimentoDao = factoryDados.ParametrosMovimentoDao
    Private Shared _contratoMovimentoDAO As IContratoMovimentoDAO = factory.ContratoMovimentoDAO

#End Region

#Region "Propriedades"
    Public Property Notifications() As NotificationContext Implements IContratoContabilizacaoServico.Notifications
        Get
            Return _Notifications
        End Get
        Set(value As NotificationContext)
            _Notifications = value
        End Set
    End Property
#End Region

#Region "Construtor"
    Public Sub New(clsContrato As IclsContrato, Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            ' The provider name comes from the DataProviderMock setting of the executing
            ' assembly's config file; a missing key throws when Value is read. Because all the DAO
            ' fields are Shared, rebinding them here changes them for every instance.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = GARMETIX.Financeira.CP.Dados.DaoFactories.GetFactory(provider)
            factoryDados = GARMETIX.Financeira.Dados.DaoFactories.GetFactory(provider)
            _contratoDAO = factory.ContratoDAO
            _termoAditivoDAO = factory.TermoAditivoContratoDAO
            _saldoContratoDAO = factory.ContratoSaldoDAO
            _parametrosMovimentoDAO = factoryDados.ParametrosMovimentoDao
            ' This takes the movement DAO from a fresh GetFactory call instead of the factory
            ' above; both use the same provider name.
            _contratoMovimentoDAO = DaoFactories.GetFactory(provider).ContratoMovimentoDAO
        End If

        _clsContrato = clsContrato
        Notifications = New NotificationContext
        ' These register the Contrato and TermoAditivoContrato maps that Contabilizar,
        ' ContabilizarTermoAditivo and the rescission methods depend on.
        AutoMapperConfig.InicializarAutoMapperContrato()
        AutoMapperConfig.InicializarAutoMapperTermoAditivoContrato()
    End Sub

#End Region

#Region "Contabilização Assinatura"
    ''' <summary>
    ''' Signature posting that builds its own posting data. The full vlContratoInicial is posted
    ''' with ReduzValor False, and no Pode* check runs.
    ''' </summary>
    Public Sub ContabilizarAssinatura(codigoUnidadeGestora As Integer, anoContrato As Integer, numeroContrato As String, sistemaOrigem As enumSistemaOrigem, dataMovimento As Date, databasePPA As DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarAssinatura
        Dim contrato As Contrato
        contrato = _contratoDAO.Obter(codigoUnidadeGestora, anoContrato, numeroContrato, databasePPA)

        If (contrato Is Nothing) Then
            ' The single-string ArgumentNullException constructor takes its argument as the
            ' parameter name, so this text appears as ParamName inside the exception's Message.
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        Dim contratoContabilizacaoVM As New ContratoContabilizacaoViewModel()

        contratoContabilizacaoVM.CodigoContaCredito = 0
        contratoContabilizacaoVM.CodigoContaDebito = 0
        contratoContabilizacaoVM.CodigoHistoricoPadrao = enumHistoricoPadrao.INCLUSAO
        contratoContabilizacaoVM.DataMovimento = dataMovimento
        ' For contract Numero "12" and Ano 24, this produces "Contrato: 12 - Ano: 24".
        contratoContabilizacaoVM.DescricaoComplementoHistorico = String.Format("Contrato: {0} - Ano: {1}", contrato.Numero, contrato.Ano)
        contratoContabilizacaoVM.EventoEngrenagem = enumEngrenagem.ASSINATURA_CONTRATO
        contratoContabilizacaoVM.SistemaOrigem = sistemaOrigem
        contratoContabilizacaoVM.ReduzValor = False
        contratoContabilizacaoVM.vlContabilizar = contrato.vlContratoInicial

        Contabilizar(contrato, contratoContabilizacaoVM)
    End Sub

    ''' <summary>
    ''' Overload that posts caller-supplied posting data unchanged; it only confirms that the
    ''' contract exists.
    ''' </summary>
    Public Sub ContabilizarAssinatura(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDataBasePPA As DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarAssinatura
        Dim contrato As Contrato
        contrato = _contratoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)

        If (contrato Is Nothing) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        Contabilizar(contrato, contratoContabilizacaoVM)
    End Sub

    ''' <summary>
    ''' Shared posting step. It maps the domain contract to a view model, loads the contract and
    ''' then the posting data into _clsContrato, and runs Executa. mensagem starts empty, and
    ''' whatever it holds afterwards becomes the exception text when Executa returns False.
    ''' </summary>
    Private Sub Contabilizar(contrato As Contrato, contratoContabilizacaoVM As ContratoContabilizacaoViewModel)
        Dim mensagem As String = ""
        Dim contratoViewModel As ContratoViewModel

        contratoViewModel = AutoMapper.Mapper.Map(Of ContratoViewModel)(contrato)

        'Contabiliza o contrato sem atualizar os campos da base CP
        _clsContrato.MapContratoFrom(contratoViewModel)
        _clsContrato.MapContabilizacaoFrom(contratoContabilizacaoVM)

        If (_clsContrato.Executa(mensagem, 1) = False) Then
            Throw New ContabilizacaoContratoException(mensagem)
        End If

    End Sub


#End Region

#Region "Contabilização Alteração de Contrato"
    ''' <summary>
    ''' Overload with caller-supplied posting data; it checks only that the contract exists and runs
    ''' no consistency rules.
    ''' </summary>
    Public Sub ContabilizarAlteracaoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, contratoContabilizacaoVM As ContratoContabilizacaoViewModel, parDatabasePPA As VBLibrary.DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarAlteracaoContrato
        Dim contrato As Contrato
        contrato = _contratoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parDatabasePPA)

        If (contrato Is Nothing) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        Contabilizar(contrato, contratoContabilizacaoVM)
    End Sub

    ''' <summary>
    ''' Value-change posting built from the stored contract. The amount is derived from the stored
    ''' contract and the incoming vlContratoInicial, and the direction comes from the stored
    ''' contract alone.
    ''' </summary>
    Public Sub ContabilizarAlteracaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarAlteracaoContrato
        Dim clsContabilizacaoContrato As New ContabilizacaoContrato()
        Dim contratoAnterior As Contrato
        Dim valorContabilizarAtualizacao As Decimal
        Dim ehReducaoValor As Boolean

        'contrato Atual
        contratoAnterior = _contratoDAO.Obter(contratoVM.CodigoUnidadeGestora, contratoVM.Ano, contratoVM.Numero, databasePPA)
        '-- Saldo
        contratoAnterior.Saldo = _saldoContratoDAO.ObterSaldoContrato(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)
        '-- Movimento
        contratoAnterior.Movimento = _contratoMovimentoDAO.ObterMovimentacaoContrato(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)

        ' Saldo and Movimento are loaded before this point so the calculation and the checks below
        ' receive a fully populated stored contract.
        valorContabilizarAtualizacao = clsContabilizacaoContrato.CalcularValorParaContabilizar(contratoAnterior, contratoVM.vlContratoInicial)
        ehReducaoValor = clsContabilizacaoContrato.EhReducaoValor(contratoAnterior)

        ' The stored contract fills the contratoAtual parameter and the incoming view model fills
        ' contratoAnterior; the view model supplies CodigoTipoContratacao and CodigoFornecedor to
        ' the checks. Any failure throws here, before anything is posted.
        PodeContabilizarAlteracaoContrato(contratoAnterior, contratoVM, valorContabilizarAtualizacao, dataMovimento, databaseCPE)

        Dim contratoContabilizacaoVM As New ContratoContabilizacaoViewModel()

        contratoContabilizacaoVM.CodigoContaCredito = 0
        contratoContabilizacaoVM.CodigoContaDebito = 0
        contratoContabilizacaoVM.CodigoHistoricoPadrao = enumHistoricoPadrao.ALTERACAO_VALOR
        contratoContabilizacaoVM.DataMovimento = dataMovimento
        ' With Numero "12" and Ano 24 and a reduction, the format yields "Contrato: 12 - Ano: 24
        ' (redução de valor)" with two spaces, because both the format and the suffix add one.
        ' Without a reduction the text ends in a trailing space.
        contratoContabilizacaoVM.DescricaoComplementoHistorico = String.Format("Contrato: {0} - Ano: {1} {2}", contratoAnterior.Numero, contratoAnterior.Ano, If(ehReducaoValor, " (redução de valor)", ""))
        ' The event stays ASSINATURA_CONTRATO, and only the history code marks this as a value
        ' change.
        contratoContabilizacaoVM.EventoEngrenagem = enumEngrenagem.ASSINATURA_CONTRATO
        contratoContabilizacaoVM.ReduzValor = ehReducaoValor
        contratoContabilizacaoVM.SistemaOrigem = sistemaOrigem
        contratoContabilizacaoVM.vlContabilizar = valorContabilizarAtualizacao

        Contabilizar(contratoAnterior, contratoContabilizacaoVM)
    End Sub

#End Region

#Region "Contabilização rescisão do contrato"

    ''' <summary>
    ''' Rescission posts the whole current saldo and always marks the posting as a reduction.
    ''' </summary>
    Public Sub ContabilizarRescisaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarRescisaoContrato
        Dim contratoAnterior As Contrato
        Dim valorContabilizarRescisao As Decimal
        Dim ehReducaoValor As Boolean
        Dim contratoRescisao As Contrato

        contratoAnterior = _contratoDAO.Obter(contratoVM.CodigoUnidadeGestora, contratoVM.Ano, contratoVM.Numero, databasePPA)
        '-- Saldo
        contratoAnterior.Saldo = _saldoContratoDAO.ObterSaldoContrato(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)
        '-- Movimento
        contratoAnterior.Movimento = _contratoMovimentoDAO.ObterMovimentacaoContrato(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)

        ' The mapped incoming contract is used only by ConsisteContratoPassivelRescisao; the date
        ' checks read the stored contract, including its DataRescisao.
        contratoRescisao = AutoMapper.Mapper.Map(Of Contrato)(contratoVM)
        ' Example: a vlSaldoAtual of 1500.00 gives vlContabilizar 1500.00 with ReduzValor True,
        ' and a saldo of 0 reaches ConsisteValorRescisao as 0.
        valorContabilizarRescisao = contratoAnterior.Saldo.vlSaldoAtual
        ehReducaoValor = True

        PodeContabilizarRescisaoContrato(contratoAnterior, contratoRescisao, valorContabilizarRescisao, dataMovimento)

        Dim contratoContabilizacaoVM As New ContratoContabilizacaoViewModel()

        contratoContabilizacaoVM.CodigoContaCredito = 0
        contratoContabilizacaoVM.CodigoContaDebito = 0
        contratoContabilizacaoVM.CodigoHistoricoPadrao = enumHistoricoPadrao.RESCISAO_CONTRATO
        contratoContabilizacaoVM.DataMovimento = dataMovimento
        contratoContabilizacaoVM.DescricaoComplementoHistorico = String.Format("Contrato: {0} - Ano: {1}", contratoAnterior.Numero, contratoAnterior.Ano)
        contratoContabilizacaoVM.EventoEngrenagem = enumEngrenagem.RESCISAO_CONTRATO
        contratoContabilizacaoVM.ReduzValor = ehReducaoValor
        contratoContabilizacaoVM.SistemaOrigem = sistemaOrigem
        contratoContabilizacaoVM.vlContabilizar = valorContabilizarRescisao

        Contabilizar(contratoAnterior, contratoContabilizacaoVM)
    End Sub

    ''' <summary>
    ''' Rescission reversal: only Movimento is loaded, not Saldo. The amount is the previously
    ''' recorded rescission value from ObterValorRescisao, posted with ReduzValor False, the
    ''' opposite direction of the rescission.
    ''' </summary>
    Public Sub ContabilizarEstornoRescisaoContrato(contratoVM As ContratoViewModel, dataMovimento As Date, sistemaOrigem As enumSistemaOrigem, databasePPA As DAODatabase, databaseCPE As DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarEstornoRescisaoContrato
        Dim contratoAnterior As Contrato
        Dim valorContabilizarEstorno As Decimal
        Dim contratoEstornoRescisao As Contrato

        contratoAnterior = _contratoDAO.Obter(contratoVM.CodigoUnidadeGestora, contratoVM.Ano, contratoVM.Numero, databasePPA)
        '-- Movimento
        contratoAnterior.Movimento = _contratoMovimentoDAO.ObterMovimentacaoContrato(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)

        contratoEstornoRescisao = AutoMapper.Mapper.Map(Of Contrato)(contratoVM)
        valorContabilizarEstorno = _saldoContratoDAO.ObterValorRescisao(contratoAnterior.CodigoUnidadeGestora, contratoAnterior.Ano, contratoAnterior.Numero, databaseCPE)

        PodeContabilizarEstornoRescisaoContrato(contratoAnterior, contratoEstornoRescisao, valorContabilizarEstorno, dataMovimento)

        Dim contratoContabilizacaoVM As New ContratoContabilizacaoViewModel()

        contratoContabilizacaoVM.CodigoContaCredito = 0
        contratoContabilizacaoVM.CodigoContaDebito = 0
        contratoContabilizacaoVM.CodigoHistoricoPadrao = enumHistoricoPadrao.ESTORNO_RESCISAO_CONTRATO
        contratoContabilizacaoVM.DataMovimento = dataMovimento
        contratoContabilizacaoVM.DescricaoComplementoHistorico = String.Format("Contrato: {0} - Ano: {1}", contratoAnterior.Numero, contratoAnterior.Ano)
        contratoContabilizacaoVM.EventoEngrenagem = enumEngrenagem.ESTORNO_RESCISAO_CONTRATO
        contratoContabilizacaoVM.ReduzValor = False
        contratoContabilizacaoVM.SistemaOrigem = sistemaOrigem
        contratoContabilizacaoVM.vlContabilizar = valorContabilizarEstorno

        Contabilizar(contratoAnterior, contratoContabilizacaoVM)
    End Sub

#End Region

#Region "Contabilização Inlusão Termo Aditivo do Contrato"

    ''' <summary>
    ''' Same as Contabilizar, but it also loads the amendment term into _clsContrato, in the order
    ''' contract, then term, then posting data.
    ''' </summary>
    Private Sub ContabilizarTermoAditivo(
        contrato As Contrato,
        termoAditivo As TermoAditivoContrato,
        contratoContabilizacaoVM As ContratoContabilizacaoViewModel
        )
        Dim mensagem As String = ""
        Dim contratoViewModel As ContratoViewModel
        Dim termoAditivoContratoViewModel As TermoAditivoContratoViewModel

        contratoViewModel = AutoMapper.Mapper.Map(Of ContratoViewModel)(contrato)
        termoAditivoContratoViewModel = AutoMapper.Mapper.Map(Of TermoAditivoContratoViewModel)(termoAditivo)

        'Contabiliza o contrato sem atualizar os campos da base CP
        _clsContrato.MapContratoFrom(contratoViewModel)
        _clsContrato.MapTermoAditivoContratoFrom(termoAditivoContratoViewModel)
        _clsContrato.MapContabilizacaoFrom(contratoContabilizacaoVM)

        If (_clsContrato.Executa(mensagem, 1) = False) Then
            Throw New ContabilizacaoContratoException(mensagem)
        End If

    End Sub

    ''' <summary>
    ''' Overload with caller-supplied posting data. It loads Movimento from CPE, and its only check
    ''' is the date, taken from the caller's DataMovimento.
    ''' </summary>
    Public Sub ContabilizarTermoAditivoContrato(parCodigoUnidadeGestora As Integer,
                                                parAnoContrato As Integer,
                                                parNumeroContrato As String,
                                                parNumeroTermo As String,
                                                contratoContabilizacaoVM As ContratoContabilizacaoViewModel,
                                                parDataBasePPA As VBLibrary.DAODatabase,
                                                parDataBaseCPE As VBLibrary.DAODatabase
                                            ) Implements IContratoContabilizacaoServico.ContabilizarTermoAditivoContrato

        Dim contrato As Contrato
        Dim termoAditivo As TermoAditivoContrato

        contrato = _contratoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)

        If (contrato Is Nothing) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        '-- Movimento
        contrato.Movimento = _contratoMovimentoDAO.ObterMovimentacaoContrato(contrato.CodigoUnidadeGestora, contrato.Ano, contrato.Numero, parDataBaseCPE)

        ' The term is looked up by all four keys; a contract that exists without the given
        ' parNumeroTermo is rejected here.
        termoAditivo = _termoAditivoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parNumeroTermo, parDataBasePPA)

        If (termoAditivo Is Nothing) Then
            Throw New ArgumentNullException("Termo Aditivo de Contrato não localizado para contabilizar.")
        End If

        'Consistências
        PodeContabilizarTermoAditivo(contrato, contratoContabilizacaoVM.DataMovimento)


        ContabilizarTermoAditivo(contrato, termoAditivo, contratoContabilizacaoVM)
    End Sub


    ''' <summary>
    ''' Overload that builds its own posting data: the term's Valor is posted with ReduzValor False.
    ''' Unlike the other overload, it also rejects a contract whose Id fails IsValid, and it does
    ''' not load Movimento.
    ''' </summary>
    Public Sub ContabilizarTermoAditivoContrato(parCodigoUnidadeGestora As Integer,
                                                parAnoContrato As Integer,
                                                parNumeroContrato As String,
                                                parNumeroTermo As String,
                                                parDataMovimento As Date,
                                                sistemaOrigem As enumSistemaOrigem,
                                                parDataBasePPA As VBLibrary.DAODatabase,
                                                parDataBaseCPE As VBLibrary.DAODatabase
                                            ) Implements IContratoContabilizacaoServico.ContabilizarTermoAditivoContrato
        Dim contrato As Contrato
        contrato = _contratoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA)

        If (contrato Is Nothing OrElse contrato.Id.IsValid() = False) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        Dim termoAditivo As TermoAditivoContrato = _termoAditivoDAO.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, parNumeroTermo, parDataBasePPA)
        If (termoAditivo Is Nothing) Then
            Throw New ArgumentNullException("Termo Aditivo de Contrato não localizado para contabilizar.")
        End If

        Dim contratoContabilizacaoVM As ContratoContabilizacaoViewModel
        contratoContabilizacaoVM = New ContratoContabilizacaoViewModel()
        contratoContabilizacaoVM.CodigoContaCredito = 0
        contratoContabilizacaoVM.CodigoContaDebito = 0
        contratoContabilizacaoVM.CodigoHistoricoPadrao = enumHistoricoPadrao.ALTERACAO_VALOR
        contratoContabilizacaoVM.DataMovimento = parDataMovimento
        ' With contract "12", Ano 24 and term "3", this produces "Contrato: 12 - Ano: 24 - Termo:
        ' 3".
        contratoContabilizacaoVM.DescricaoComplementoHistorico = String.Format("Contrato: {0} - Ano: {1} - Termo: {2}", contrato.Numero, contrato.Ano, termoAditivo.Numero)
        contratoContabilizacaoVM.EventoEngrenagem = enumEngrenagem.ASSINATURA_CONTRATO
        contratoContabilizacaoVM.ReduzValor = False
        contratoContabilizacaoVM.SistemaOrigem = sistemaOrigem
        contratoContabilizacaoVM.vlContabilizar = termoAditivo.Valor

        PodeContabilizarTermoAditivo(contrato, contratoContabilizacaoVM.DataMovimento)
        ContabilizarTermoAditivo(contrato, termoAditivo, contratoContabilizacaoVM)
    End Sub

#End Region

#Region "Contabilização Exclusão Termo Aditivo do Contrato"
    ''' <summary>
    ''' Term removal. The view model passed in supplies only the lookup keys; the term data and the
    ''' value checked come from the stored term. The saldo is loaded from CPE before the checks.
    ''' </summary>
    Public Sub ContabilizarExclusaoTermoAditivoContrato(termoAditivo As TermoAditivoContratoViewModel,
                                                        contratoContabilizacaoVM As ContratoContabilizacaoViewModel,
                                                        parDataBasePPA As VBLibrary.DAODatabase,
                                                        databaseCPE As DAODatabase
                                                    ) Implements IContratoContabilizacaoServico.ContabilizarExclusaoTermoAditivoContrato


        Dim mensagem As String = ""
        Dim contrato As Contrato
        Dim contratoViewModel As ContratoViewModel

        contrato = _contratoDAO.Obter(termoAditivo.CodigoUnidadeGestora, termoAditivo.AnoContrato, termoAditivo.NumeroContrato, parDataBasePPA)

        If (contrato Is Nothing OrElse contrato.Id.IsValid() = False) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If

        '-- Saldo do Contrato
        contrato.Saldo = _saldoContratoDAO.ObterSaldoContrato(contrato.CodigoUnidadeGestora, contrato.Ano, contrato.Numero, databaseCPE)

        ' The mapping runs after Saldo is assigned, so any mapping of Saldo sees the loaded value.
        contratoViewModel = AutoMapper.Mapper.Map(Of ContratoViewModel)(contrato)

        Dim termoAditivoContrato As TermoAditivoContrato = _termoAditivoDAO.Obter(termoAditivo.CodigoUnidadeGestora, termoAditivo.AnoContrato, termoAditivo.NumeroContrato, termoAditivo.Numero, parDataBasePPA)

        If (termoAditivoContrato Is Nothing) Then
            Throw New ArgumentNullException("Termo Aditivo de Contrato não localizado para contabilizar.")
        End If

        ' Both saldo rules use the stored term's Valor and run before anything is mapped into
        ' _clsContrato.
        PodeContabilizarExclusaoTermoAditivoContrato(contrato, termoAditivoContrato.Valor, databaseCPE)

        Dim vmTermoAditivoContrato As TermoAditivoContratoViewModel
        vmTermoAditivoContrato = AutoMapper.Mapper.Map(Of TermoAditivoContratoViewModel)(termoAditivoContrato)

        'Contabiliza o contrato sem atualizar os campos da base CP
        _clsContrato.MapContratoFrom(contratoViewModel)
        _clsContrato.MapTermoAditivoContratoFrom(vmTermoAditivoContrato)
        _clsContrato.MapContabilizacaoFrom(contratoContabilizacaoVM)

        ' Removal uses Exclui rather than Executa; on failure the message goes to
        ' TratamentoExcecoes instead of raising ContabilizacaoContratoException.
        If (_clsContrato.Exclui(mensagem) = False) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If
    End Sub

#End Region

#Region "Contabilização Exclusão contrato"
    ''' <summary>
    ''' Contract removal. The fetched contract only proves that the contract exists: _clsContrato
    ''' receives the caller's contratoVM directly, no posting data is mapped, and no Pode* check
    ''' runs.
    ''' </summary>
    Public Sub ContabilizarExclusaoContrato(contratoVM As ContratoViewModel, parDataBasePPA As VBLibrary.DAODatabase) Implements IContratoContabilizacaoServico.ContabilizarExclusaoContrato

        Dim mensagem As String = ""
        Dim contrato As Contrato
        contrato = _contratoDAO.Obter(contratoVM.CodigoUnidadeGestora, contratoVM.Ano, contratoVM.Numero, parDataBasePPA)

        If (contrato Is Nothing OrElse contrato.Id.IsValid() = False) Then
            Throw New ArgumentNullException("Contrato não localizado para contabilizar.")
        End If
        'Contabiliza o contrato sem atualizar os campos da base CP
        _clsContrato.MapContratoFrom(contratoVM)

        If (_clsContrato.Exclui(mensagem) = False) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
        End If
    End Sub
#End Region


#Region "Pode Contabilizar Alteração Contrato"
    Private Sub PodeContabilizarAlteracaoContrato(contratoAtual As Contrato,
                                                  contratoAnterior As ContratoViewModel,
                                                  valorContabilizar As Decimal,
                                                  dataMovimento As Date,
                                                  databaseCPE As DAODatabase
                                                  )
        ' Each check writes into one shared local context, so every failed rule is reported
        ' together in a single DomainException instead of stopping at the first failure.
        Dim _clsContabilizacaoContratoDomain = New ContabilizacaoContrato
        ' This local shadows the _Notifications field, so these messages never appear on the
        ' public Notifications property.
        Dim _Notifications = New NotificationContext
        Dim _parametroSetor As ParametrosMovimento = _parametrosMovimentoDAO.Obter(databaseCPE)

        ' 1. Consistir CP: Acréscimo do Valor: valor que excede o saldo remanescente;
        _clsContabilizacaoContratoDomain.ConsisteSaldoRemanescente(contratoAtual, valorContabilizar, _parametroSetor, _Notifications)

        ' 10. Consistir CP: Existe contabilização com o Contrato;
        ' 12. Consistir CP: Existe contabilização com o Fornecedor;
        _clsContabilizacaoContratoDomain.ConsisteExistenciaContabilizacao(contratoAtual, contratoAnterior.CodigoTipoContratacao, _Notifications)

        ' 13. Consistir CP: Existe contabilização com o Empenho;
        Dim existeEmpenhoFornecedor As Boolean = _contratoMovimentoDAO.ExisteEmpenho(contratoAtual.CodigoUnidadeGestora, contratoAtual.Ano, contratoAtual.Numero, contratoAnterior.CodigoFornecedor, databaseCPE)

        _clsContabilizacaoContratoDomain.ConsisteExistenciaEmpenhoFornecedor(contratoAtual, contratoAnterior.CodigoFornecedor, existeEmpenhoFornecedor, _Notifications)

        ' 14. Consistir CP: Data anterior a data base;
        _clsContabilizacaoContratoDomain.ConsisteDataMovimento(contratoAtual, dataMovimento, _Notifications)

        If (_Notifications.HasNotifications) Then
            Throw New DomainException(_Notifications.Notifications)
        End If
    End Sub

    ''' <summary>
    ''' Runs the saldo rule for term removal and then the remaining-saldo rule, both with the
    ''' removed term's value and the movement parameters read from CPE.
    ''' </summary>
    Private Sub PodeContabilizarExclusaoTermoAditivoContrato(
        contratoAtual As Contrato,
        valorContabilizar As Decimal,
        databaseCPE As DAODatabase
    )
        Dim _clsContabilizacaoContratoDomain = New ContabilizacaoContrato
        Dim _Notifications = New NotificationContext
        Dim _parametroSetor As ParametrosMovimento = _parametrosMovimentoDAO.Obter(databaseCPE)

        _clsContabilizacaoContratoDomain.ConsisteSaldoExclusaoTermo(contratoAtual, valorContabilizar, _parametroSetor, _Notifications)
        _clsContabilizacaoContratoDomain.ConsisteSaldoRemanescente(contratoAtual, valorContabilizar, _parametroSetor, _Notifications)

        If (_Notifications.HasNotifications) Then
            Throw New DomainException(_Notifications.Notifications)
        End If
    End Sub

#End Region

#Region "Pode Contabilizar Termo Aditivo Contrato"
    ''' <summary>
    ''' The only rule for amendment terms is the movement-date check against the contract.
    ''' </summary>
    Private Sub PodeContabilizarTermoAditivo(contrato As Contrato, dataMovimento As Date)
        Dim _clsContabilizacaoContratoDomain = New ContabilizacaoContrato
        Dim _Notifications = New NotificationContext

        ' 3. Consistir CP: Data anterior a data base;
        _clsContabilizacaoContratoDomain.ConsisteDataMovimento(contrato, dataMovimento, _Notifications)

        If (_Notifications.HasNotifications) Then
            Throw New DomainException(_Notifications.Notifications)
        End If
    End Sub

#End Region

#Region "Pode Contabilizar Rescisão Contrato"
    ''' <summary>
    ''' The stored contract arrives as contratoAtual and the mapped incoming contract as
    ''' contratoAnterior; only the last rule uses the incoming one.
    ''' </summary>
    Private Sub PodeContabilizarRescisaoContrato(contratoAtual As Contrato, contratoAnterior As Contrato, valorContabilizar As Decimal, dataMovimento As Date)
        Dim _clsContabilizacaoContratoDomain = New ContabilizacaoContrato
        Dim _Notifications = New NotificationContext

        ' 1. Consistir CP: Data anterior a data base;
        _clsContabilizacaoContratoDomain.ConsisteDataMovimento(contratoAtual, dataMovimento, _Notifications)
        ' 2. Consistir CP: Data de rescisão;
        _clsContabilizacaoContratoDomain.ConsisteDataRescisao(contratoAtual.DataRescisao, _Notifications)
        ' 5. Consistir geral: Valor Rescisão menor ou igual a ZERO;
        _clsContabilizacaoContratoDomain.ConsisteValorRescisao(valorContabilizar, _Notifications)
        ' 6. Consistir Geral: Contrato Rescindido
        _clsContabilizacaoContratoDomain.ConsisteContratoPassivelRescisao(contratoAnterior, _Notifications)

        If (_Notifications.HasNotifications) Then
            Throw New DomainException(_Notifications.Notifications)
        End If
    End Sub

#End Region

#Region "Pode Contabilizar Estorno de Rescisão Contrato"
    ''' <summary>
    ''' This mirrors the rescission checks without the DataRescisao rule and uses the reversal
    ''' eligibility rule on the mapped incoming contract.
    ''' </summary>
    Private Sub PodeContabilizarEstornoRescisaoContrato(contratoAtual As Contrato, contratoAnterior As Contrato, valorContabilizar As Decimal, dataMovimento As Date)
        Dim _clsContabilizacaoContratoDomain = New ContabilizacaoContrato
        Dim _Notifications = New NotificationContext

        ' 2. Consistir CP: Data anterior a data base;
        _clsContabilizacaoContratoDomain.ConsisteDataMovimento(contratoAtual, dataMovimento, _Notifications)
        ' 3. Consistir geral: Valor Rescisão menor ou igual a ZERO;
        _clsContabilizacaoContratoDomain.ConsisteValorRescisao(valorContabilizar, _Notifications)
        ' 4. Consistir Geral: Contrato Rescindido
        _clsContabilizacaoContratoDomain.ConsisteContratoPassivelEstornoRescisao(contratoAnterior, _Notifications)

        If (_Notifications.HasNotifications) Then
            Throw New DomainException(_Notifications.Notifications)
        End If
    End Sub

#End Region

End Class
