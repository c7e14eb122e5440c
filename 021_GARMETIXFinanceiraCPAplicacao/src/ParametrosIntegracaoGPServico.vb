' Manages the GP integration parameters: it reads and writes them through a shared DAO in the CPC
' database and writes audit entries to the movement database through a log service. Writes follow
' one order: map the view model, validate the entity, call the DAO, then write the log. The DAO,
' factory and log service are Shared, so each new instance rebinds them for every instance.
' Importing the previous year's parameters works on domain entities directly, without validation
' or logging. The constructor must run first, because it registers the AutoMapper maps and creates
' the log service.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports SULibrary
Imports VBLibrary

Public Class ParametrosIntegracaoGPServico
    Implements IParametrosIntegracaoGPServico, IDisposable

    ''' <summary>
    ''' Shared across all instances; the constructor may swap the provider, factory and DAO when
    ''' asked for the mock provider.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosIntegracaoGPDAO As IParametrosIntegracaoGPDAO = factory.ParametrosIntegracaoGPDao

    Private Shared criptografiaServico As ICriptografiaServico
    ''' <summary>
    ''' Assigned only in the constructor, so Dispose and funGravaLog depend on at least one instance
    ''' having been constructed.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    ''' <summary>
    ''' Disposes the shared DAO and the shared log service, so any other live instance is left using
    ''' the same disposed objects.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        parametrosIntegracaoGPDAO.Dispose()
        logSistemaServico.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    '''<param name=“dataProviderMock”>Informa se é para utilizar o mock ou ado.</param>
    Public Sub New(ByVal Optional dataProviderMock As Boolean = False)

        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosIntegracaoGPDAO = factory.ParametrosIntegracaoGPDao
        End If

        ' A new log service replaces the shared one on every construction, and it gets the same
        ' mock flag so both sides use the same provider.
        logSistemaServico = New LogSistemaServico(dataProviderMock)

        AutoMapperConfig.InicializarAutoMapperParametrosIntegracaoGP()
    End Sub

    ''' <summary>
    ''' Only the entity's own EhValido check is consulted; the two database parameters are accepted
    ''' but not used in the check.
    ''' </summary>
    Private Function ValidarGravacao(ByVal parParametro As ParametrosIntegracaoGP,
                                     ByVal parDataBaseCPC As DAODatabase,
                                     ByVal parDatabaseMovto As DAODatabase) As Boolean
        If Not parParametro.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parParametro.Erros)
            Return False
        End If
        Return True
    End Function

    
    ''' <summary>
    ''' Inserts into the CPC database and then logs the inclusion in the movement database; a
    ''' validation or DAO failure returns False before any log entry is written.
    ''' </summary>
    Public Function Adicionar(parParametro As ParametrosIntegracaoGPViewModel,
                              parDataBaseCPC As DAODatabase,
                              parDatabaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoGPServico.Adicionar

        'Mapeador do AutoMapper
        Dim moParametro As ParametrosIntegracaoGP = Mapper.Map(Of ParametrosIntegracaoGPViewModel, ParametrosIntegracaoGP)(parParametro)

        If Not ValidarGravacao(moParametro, parDataBaseCPC, parDatabaseMovto) Then Return False

        If Not parametrosIntegracaoGPDAO.Adicionar(moParametro, parDataBaseCPC) Then Return False

        ' A failed log write does not undo the insert; it only passes a message to the exception
        ' helper, and the method still reaches Return True.
        If Not funGravaLog(True, parParametro, parDatabaseMovto) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")

        Return True
    End Function

    
    Public Function Atualizar(parParametro As ParametrosIntegracaoGPViewModel,
                              parDataBaseCPC As DAODatabase,
                              parDatabaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoGPServico.Atualizar

        'Mapeador do AutoMapper
        Dim moParametro As ParametrosIntegracaoGP = Mapper.Map(Of ParametrosIntegracaoGPViewModel, ParametrosIntegracaoGP)(parParametro)

        If Not ValidarGravacao(moParametro, parDataBaseCPC, parDatabaseMovto) Then Return False

        If Not parametrosIntegracaoGPDAO.Atualizar(moParametro, parDataBaseCPC) Then Return False

        If Not funGravaLog(False, parParametro, parDatabaseMovto) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")

        Return True
    End Function


    ''' <summary>
    ''' Builds a readable description of the saved options and records it as an audit entry, using
    ''' parInclusao to choose between inclusion and update wording.
    ''' </summary>
    Private Function funGravaLog(ByVal parInclusao As Boolean, ByVal parParametros As ParametrosIntegracaoGPViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

        Dim moLogSistema As LogSistemaViewModel
        Dim vsDescricao As String

        vsDescricao = IIf(parInclusao, "Inclusão ", "Atualização ")

        ' Maps idIntegracao 1 to the "Não Utiliza" label, 2 to the network label, and any other
        ' value to the file-interface label; for example, an inclusion with idIntegracao 2 starts
        ' "Inclusão Integra c/ GP via Rede, ".
        vsDescricao = vsDescricao & IIf(parParametros.idIntegracao = 1, "Não Utiliza", IIf(parParametros.idIntegracao = 2, "Integra c/ GP via Rede, ", "Integra c/ GP via arquivo de interface, "))
        vsDescricao = vsDescricao & " Forma Atualização: " & IIf(parParametros.idFormaAtualizacao = 1, "ON LINE, ", "Diária, ")
        vsDescricao = vsDescricao & " Forma Geração Docto Extra: " & IIf(parParametros.idFormaGeracaoDoctoExtra = 1, "Unidade Gestora, ", "Consolidado, ")
        vsDescricao = vsDescricao & " Forma Emissão Docto Extra: " & IIf(parParametros.idFormaEmissaoDoctoExtra = 1, "Por Conta Contabil, ", "Por conta Contábil e Fonte de Recurso, ")
        vsDescricao = vsDescricao & " Caminho: " & parParametros.dsCaminho

        ' The user code and movement date come from global state rather than from the view model,
        ' and the unit argument is Nothing.
        moLogSistema = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                               Nothing, glbCdUsuario, VariaveisGlobais.glbDtMovimento,
                                               "Parâmetros de Integração com o GARMETIX GP", vsDescricao)
        Return logSistemaServico.Adicionar(moLogSistema, parDataBaseMovto)

    End Function

    
    Public Function Obter(ByVal parDataBaseCPC As DAODatabase) As ParametrosIntegracaoGPViewModel Implements IParametrosIntegracaoGPServico.Obter
        'Mapeador do AutoMapper
        Return Mapper.Map(Of ParametrosIntegracaoGP, ParametrosIntegracaoGPViewModel)(parametrosIntegracaoGPDAO.Obter(parDataBaseCPC))
    End Function

    
    ''' <summary>
    ''' Copies the previous year's parameters into the current year's database, but only when the
    ''' previous record exists and has idIntegracao &gt; 0.
    ''' </summary>
    Public Function ImportarExercicioAnterior(
                            ByVal parDatabaseCPCAnterior As DAODatabase,
                            ByVal parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPServico.ImportarExercicioAnterior

        'Verificar se existe parametros no exercício atual
        Dim parametrosAtual As ParametrosIntegracaoGP = parametrosIntegracaoGPDAO.Obter(parDatabaseCPC)

        'Obter parametros exercício anterior 
        Dim parametrosAnterior As ParametrosIntegracaoGP = parametrosIntegracaoGPDAO.Obter(parDatabaseCPCAnterior)

        If parametrosAnterior IsNot Nothing Then
            If parametrosAnterior.idIntegracao > 0 Then
                ' When the current year has no record, the previous record is inserted as is.
                If parametrosAtual Is Nothing Then
                    'Inserir novo registro 
                    Return parametrosIntegracaoGPDAO.Adicionar(parametrosAnterior, parDatabaseCPC)
                Else
                    ' An existing current record is overwritten only when its idIntegracao is 1,
                    ' the value the log labels "Não Utiliza"; any other configured value is kept.
                    If parametrosAtual.idIntegracao = 1 Then
                        'Sobrepor parametro 
                        Return parametrosIntegracaoGPDAO.Atualizar(parametrosAnterior, parDatabaseCPC)
                    End If
                End If
            End If
        End If

        ' True is also returned when nothing was copied, so callers cannot tell "nothing to
        ' import" apart from a successful import.
        Return True
    End Function

    ''' <summary>
    ''' Incrementar a versão do parâmetro para controlar o que é importado no GP.
    ''' </summary>
    Public Function IncrementarVersao(parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoGPServico.IncrementarVersao
        ' Delegates to the DAO, which stores a parameter version number that the summary links to
        ' what GP imports.
        Return parametrosIntegracaoGPDAO.IncrementarVersao(parDatabaseCPC)
    End Function

End Class
