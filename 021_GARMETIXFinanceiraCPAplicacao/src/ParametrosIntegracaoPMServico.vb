' Manages the PM integration parameters, using a single Salvar that chooses between insert and
' update by checking whether the CPC database already holds a record. Each save is mapped,
' validated, written through the shared DAO and then logged to the movement database through the
' log service. The DAO, factory and log service are Shared, so construction rebinds them for every
' instance. Importing the previous year's parameters builds a new view model and goes through
' Salvar, so imports are validated and logged too.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary

Public Class ParametrosIntegracaoPMServico
    Implements IParametrosIntegracaoPMServico, IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosIntegracaoPMDAO As IParametrosIntegracaoPMDAO = factory.ParametrosIntegracaoPMDao

    Private Shared logSistemaServico As ILogSistemaServico

    ''' <summary>
    ''' Disposes the shared DAO and log service; both are Shared, so this affects every instance of
    ''' the class.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        parametrosIntegracaoPMDAO.Dispose()
        logSistemaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '''<param name=“dataProviderMock”>Informa se é para utilizar o mock ou ado.</param>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosIntegracaoPMDAO = factory.ParametrosIntegracaoPMDao
        End If

        ' Recreated on each construction with the same mock flag as the DAO, so logging and data
        ' access use the same provider kind.
        logSistemaServico = New LogSistemaServico(dataProviderMock)

        'Configuração do AutoMapper
        AutoMapperConfig.InicializarAutoMapperParametrosIntegracaoPM()
    End Sub

    ''' <summary>
    ''' On invalid input, the entity's errors go to the exception helper and False is returned so
    ''' that callers stop before writing.
    ''' </summary>
    Private Function ValidarGravacao(ByVal parParametro As ParametrosIntegracaoPM) As Boolean
        If parParametro.EhValido = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parParametro.Erros)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validation happens before the existence check, so an invalid model never triggers a read of
    ''' the current record.
    ''' </summary>
    Public Function Salvar(ByVal parParametro As ParametrosIntegracaoPMViewModel, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMvto As DAODatabase) As Boolean Implements IParametrosIntegracaoPMServico.Salvar

        'Mapeador do AutoMapper
        Dim moParametro As ParametrosIntegracaoPM = Mapper.Map(Of ParametrosIntegracaoPMViewModel, ParametrosIntegracaoPM)(parParametro)

        If ValidarGravacao(moParametro) = False Then Return False

        Dim vlInclusao As Boolean

        ' If Obter returns Nothing, the ?. operator makes the comparison Nothing, which If treats
        ' as False, so a missing record leads to an insert; a record with Id 0 also leads to an
        ' insert.
        If Obter(parDataBaseCPC)?.Id > 0 Then
            vlInclusao = False
            If Not parametrosIntegracaoPMDAO.Atualizar(moParametro, parDataBaseCPC) Then Return False
        Else
            vlInclusao = True
            If Not parametrosIntegracaoPMDAO.Adicionar(moParametro, parDataBaseCPC) Then Return False
        End If

        ' A failed log write only passes a message to the exception helper; the save already done
        ' is not rolled back.
        If Not funGravaLog(vlInclusao, parParametro, parDataBaseMvto) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")

        Return True
    End Function

    Public Function Obter(ByVal parDataBaseCPC As VBLibrary.DAODatabase) As ParametrosIntegracaoPMViewModel Implements IParametrosIntegracaoPMServico.Obter
        'Mapeador do AutoMapper
        Return Mapper.Map(Of ParametrosIntegracaoPM, ParametrosIntegracaoPMViewModel)(parametrosIntegracaoPMDAO.Obter(parDataBaseCPC))
    End Function

    ''' <summary>
    ''' Copies the previous year's PM integration settings into the current year when the current
    ''' year has no record, or when the previous year is IntegracaoOK and the current year is still
    ''' Natural.
    ''' </summary>
    Public Function ImportarExercicioAnterior(
                            ByVal parDatabaseAnteriorCPC As DAODatabase,
                            ByVal parDatabaseAtualCPC As DAODatabase,
                            ByVal parDatabaseMvto As DAODatabase) As Boolean Implements IParametrosIntegracaoPMServico.ImportarExercicioAnterior

        'Verificar se existe parametros no exercício atual
        Dim parametrosAtual As ParametrosIntegracaoPMViewModel = Obter(parDatabaseAtualCPC)

        'Obter parametros exercício anterior 
        Dim parametrosAnterior As ParametrosIntegracaoPMViewModel = Obter(parDatabaseAnteriorCPC)

        ' For example, previous IntegracaoOK with current Natural imports; previous IntegracaoOK
        ' with current IntegracaoOK does nothing and returns True.
        If parametrosAnterior IsNot Nothing AndAlso (parametrosAtual Is Nothing OrElse (parametrosAnterior?.Integracao = StatusIntegracao.IntegracaoOK AndAlso parametrosAtual?.Integracao = StatusIntegracao.Natural)) Then

            ' Only Integracao and Caminho are carried over; the log text and movement date are set
            ' here so that funGravaLog has values for them.
            parametrosAtual = New ParametrosIntegracaoPMViewModel With {.Integracao = parametrosAnterior.Integracao,
                                                                        .Caminho = parametrosAnterior.Caminho,
                                                                        .DescricaoLog = "Importar parâmetros integração PM exercício anterior",
                                                                        .DataMovimento = VariaveisGlobais.glbDtMovimento}
            ' Going through Salvar means the imported values are validated, written as an update
            ' or insert, and logged like a user save.
            Return Salvar(parametrosAtual, parDatabaseAtualCPC, parDatabaseMvto)

        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the audit description from the chosen operation, the integration status, the unit
    ''' code and the path, then records it with the unit, user, date and log title taken from the
    ''' view model.
    ''' </summary>
    Private Function funGravaLog(ByVal parInclusao As Boolean, ByVal parParametros As ParametrosIntegracaoPMViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

        Dim moLogSistema As LogSistemaViewModel
        Dim vsDescricao As String

        ' Any status other than IntegracaoOK is described as not integrating, Natural included.
        vsDescricao = (If(parInclusao, "Inclusão", "Atualização")) +
            (If(parParametros.Integracao = StatusIntegracao.IntegracaoOK, " Integra c/ PM, ", " Não Integra c/ PM, "))
        vsDescricao = vsDescricao & " cdUnidadeGestora: " & parParametros.CodigoUnidade
        vsDescricao = vsDescricao & " Caminho: " & parParametros.Caminho

        moLogSistema = New LogSistemaViewModel(
            FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
            parParametros.CodigoUnidade,
            parParametros.CodigoUsuario,
            parParametros.DataMovimento,
            parParametros.DescricaoLog,
            vsDescricao)

        Return logSistemaServico.Adicionar(moLogSistema, parDataBaseMovto)
    End Function


End Class
