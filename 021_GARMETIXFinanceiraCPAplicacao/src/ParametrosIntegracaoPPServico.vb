' Maintains the integration parameters for each managing unit (UG). Records are mapped with
' AutoMapper between the view model and the domain class and persisted through a DAO, and every
' successful add, update or removal is followed by a system-log entry. The DAO, the factory and
' the log service are Shared fields, so every instance uses the same objects, and constructing
' with the mock flag redirects all instances. The constructor must run before any method, because
' it creates logSistemaServico and registers the mappings. ImportarExercicioAnterior copies active
' parameters from the previous year's database into the current year by chaining ObterTodos,
' Remover, Adicionar and AtualizarIntegracaoPP.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports VBLibrary

Public Class ParametrosIntegracaoPPServico
    Implements IParametrosIntegracaoPPServico

    ''' <summary>
    ''' Created only in the constructor, so Dispose and funGravaLog depend on at least one instance
    ''' having been constructed.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Built once from the "ado.net" factory when the class is first used; the constructor may
    ''' later replace it for every instance.
    ''' </summary>
    Private Shared parametrosIntegracaoPPDAO As IParametrosIntegracaoPPDAO = factory.ParametrosIntegracaoPPDao
    ''' <summary>
    ''' Disposes the Shared DAO and log service, which affects any other instance that still holds
    ''' them.
    ''' </summary>
    Public Sub Dispose() Implements IParametrosIntegracaoPPServico.Dispose
        parametrosIntegracaoPPDAO.Dispose()
        logSistemaServico.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' With the mock flag set, the provider name is read from the DataProviderMock app
            ' setting of this assembly's config file, and the Shared factory and DAO are rebuilt
            ' from it.
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosIntegracaoPPDAO = factory.ParametrosIntegracaoPPDao
        End If

        logSistemaServico = New LogSistemaServico(dataProviderMock)

        InicializarAutoMapperParametrosIntegracaoPP()
    End Sub

    Public Function Adicionar(ByVal parParametro As ParametrosIntegracaoPPViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.Adicionar
        Dim parametrosIntegracaoPPDO As ParametrosIntegracaoPP = Mapper.Map(Of ParametrosIntegracaoPPViewModel, ParametrosIntegracaoPP)(parParametro)

        ' A False result from the DAO is returned as is, and no log entry is written.
        If Not parametrosIntegracaoPPDAO.Adicionar(parametrosIntegracaoPPDO, parDatabaseCPC) Then
            Return False
        Else
            ' The log is attempted only after the DAO call succeeded, and it goes to the movement
            ' database rather than to the CPC database.
            If Not funGravaLog("Atualizar", parParametro, parDataBaseMovto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
            End If
            Return True
        End If
    End Function

    Public Function Atualizar(ByVal parParametro As ParametrosIntegracaoPPViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.Atualizar
        Dim parametrosIntegracaoPPDO As ParametrosIntegracaoPP = Mapper.Map(Of ParametrosIntegracaoPPViewModel, ParametrosIntegracaoPP)(parParametro)

        If Not parametrosIntegracaoPPDAO.Atualizar(parametrosIntegracaoPPDO, parDatabaseCPC) Then
            Return False
        Else
            If Not funGravaLog("Atualizar", parParametro, parDataBaseMovto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Removal is keyed only by cdUnidadeGestora; the other view-model fields are used only to
    ''' build the log text.
    ''' </summary>
    Public Function Remover(ByVal parParametro As ParametrosIntegracaoPPViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.Remover
        If Not parametrosIntegracaoPPDAO.Remover(parParametro.cdUnidadeGestora, parDatabaseCPC) Then
            Return False
        Else
            If Not funGravaLog("Remover", parParametro, parDataBaseMovto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same flow as Remover but uses the DAO's pending-status removal; the log entry is still
    ''' labelled "Remover".
    ''' </summary>
    Public Function RemoverStatusPendente(ByVal parParametro As ParametrosIntegracaoPPViewModel, ByVal parDatabaseCPC As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.RemoverStatusPendente
        If Not parametrosIntegracaoPPDAO.RemoverStatusPendente(parParametro.cdUnidadeGestora, parDatabaseCPC) Then
            Return False
        Else
            If Not funGravaLog("Remover", parParametro, parDataBaseMovto) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
            End If
            Return True
        End If
    End Function

    Public Function Obter(ByVal parCdUG As Short, ByVal parDatabaseCPC As DAODatabase) As ParametrosIntegracaoPPViewModel Implements IParametrosIntegracaoPPServico.Obter
        ' Whatever the DAO returns for parCdUG is passed straight to the mapper, with no check of
        ' its own.
        Return Mapper.Map(Of ParametrosIntegracaoPP, ParametrosIntegracaoPPViewModel)(parametrosIntegracaoPPDAO.Obter(parCdUG, parDatabaseCPC))
    End Function

    Public Function ObterTodos(ByVal parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoPPViewModel) Implements IParametrosIntegracaoPPServico.ObterTodos
        ' Each domain item is mapped one by one into a new list; an empty DAO list gives an empty
        ' list.
        Dim lista As List(Of ParametrosIntegracaoPP) = parametrosIntegracaoPPDAO.ObterTodos(parDatabaseCPC)
        Dim listaViewModel As New List(Of ParametrosIntegracaoPPViewModel)

        For Each n In lista
            listaViewModel.Add(Mapper.Map(Of ParametrosIntegracaoPP, ParametrosIntegracaoPPViewModel)(n))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Builds one log line describing the parameter and stores it through the log service; the
    ''' Boolean result is the log service's.
    ''' </summary>
    Private Function funGravaLog(ByVal parTipoOperacao As String, ByVal parParametros As ParametrosIntegracaoPPViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
        Dim logSistemaVM As LogSistemaViewModel

        Dim stbAuxLog As AutoStringBuilder = CType(parTipoOperacao, AutoStringBuilder)
        stbAuxLog += " UG: " & CStr(parParametros.cdUnidadeGestora)
        ' Status 1 is written as "Ativado"; any other value, including 0, is written as
        ' "Pendente".
        stbAuxLog += " Status: " & If(parParametros.Status = 1, "Ativado", "Pendente")
        stbAuxLog += " Caminho: " & parParametros.dsCaminho
        stbAuxLog += " Versao: " & parParametros.nrVersao
        ' The entry uses the global user code and the global movement date, so both must be set
        ' before any write method runs.
        logSistemaVM = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), 0, SULibrary.modSULIB.glbCdUsuario, VariaveisGlobais.glbDtMovimento, "Parâmetros de Integração com o GARMETIX PP", stbAuxLog)

        Return logSistemaServico.Adicionar(logSistemaVM, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Only previous-year parameters with Status 1 are copied. For UG 5 active last year: if the
    ''' current year has UG 5 with a status other than 0, it is skipped; with status 0, it is
    ''' removed and re-added; if it is absent, it is simply added. Any failed step returns False at
    ''' once, and UGs already processed stay migrated.
    ''' </summary>
    Public Function ImportarExercicioAnterior(ByVal parExercicio As Short, ByVal parCaminhoCPODBC As String, ByVal parDatabaseCPCAnterior As DAODatabase, ByVal parDatabaseCPCAtual As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.ImportarExercicioAnterior
        Dim ParametrosIntegracaoPPList As List(Of ParametrosIntegracaoPPViewModel) = ObterTodos(parDatabaseCPCAnterior)
        Dim ParametrosIntegracaoPPExAtualList As List(Of ParametrosIntegracaoPPViewModel) = ObterTodos(parDatabaseCPCAtual)

        For Each n In ParametrosIntegracaoPPList

            ' Matched by UG code only; if several current-year entries share a UG, Find takes the
            ' first.
            Dim ParametrosExAtual As ParametrosIntegracaoPPViewModel = ParametrosIntegracaoPPExAtualList.Find(Function(p) p.cdUnidadeGestora = n.cdUnidadeGestora)

            If n.Status = 1 Then

                If Not ParametrosExAtual Is Nothing Then
                    'Se existir o parâmetro, por existir fonte associada
                    If Not ParametrosExAtual?.Status = 0 Then
                        Continue For
                    End If
                End If

                'Validar existência da versão GARMETIX PP antes de migrar o PARAMETRO
                Dim dbPPODBC As DAODatabase = FuncoesGerais.FugAbreBancoDados(n.dsCaminho, "GARMETIX PP")
                ' The PP database at the previous year's dsCaminho must open before anything is
                ' changed, so an unreachable path leaves the current year untouched for that UG.
                If Not dbPPODBC Is Nothing Then

                    'Remove Parâmetro do Exercício Atual
                    If Not ParametrosExAtual Is Nothing Then
                        ' Removal happens before the add, so the current year ends up with exactly
                        ' the previous year's values, including dsCaminho and nrVersao.
                        If Not Remover(ParametrosExAtual, parDatabaseCPCAtual, parDataBaseMovto) Then
                            Return False
                        End If
                    End If

                    'Adiciona Parâmetro no Exercício Atual
                    If Not Adicionar(n, parDatabaseCPCAtual, parDataBaseMovto) Then
                        Return False
                    End If

                    'Atualiza Parâmetro no Exercício Atual
                    If Not AtualizarIntegracaoPP(n.cdUnidadeGestora, parExercicio, parCaminhoCPODBC, dbPPODBC) Then
                        Return False
                    End If

                Else
                    ' The UG is reported as not copied through TratamentoExcecoes instead of
                    ' returning False.
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível copiar os parâmetros de integração GARMETIX PP para o exercício de " & parExercicio & ". Verifique as configurações em: CP/Integrações/Parâmetros.")
                End If
                ' The null-conditional is needed because the open above can return Nothing.
                dbPPODBC?.Close()

            End If

        Next

        ' Also reached when the previous year has no parameters at all.
        Return True
    End Function

    Public Function AtualizarIntegracaoPP(parcdUnidadeGestora As Short, parExercicio As Short, parCaminhoCPODBC As String, parDatabasePPODBC As DAODatabase) As Boolean Implements IParametrosIntegracaoPPServico.AtualizarIntegracaoPP
        Return parametrosIntegracaoPPDAO.AtualizarIntegracaoPP(parcdUnidadeGestora, parExercicio, parCaminhoCPODBC, parDatabasePPODBC)
    End Function

    Public Function Validar(parParametrosIntegracaoPPViewModel As ParametrosIntegracaoPPViewModel, ByRef parMensagens As String) As Boolean Implements IParametrosIntegracaoPPServico.Validar
        Dim parametrosIntegracaoPPDO As ParametrosIntegracaoPP = Mapper.Map(Of ParametrosIntegracaoPPViewModel, ParametrosIntegracaoPP)(parParametrosIntegracaoPPViewModel)
        Dim strMsgErroValidacao As New Text.StringBuilder

        ' Validation runs on the mapped domain object, so only rules defined in the domain class
        ' apply.
        If Not parametrosIntegracaoPPDO.EhValido() Then

            For Each Erro In parametrosIntegracaoPPDO.ValidationResult.Errors
                strMsgErroValidacao.AppendLine(Erro.ErrorMessage)
            Next

            ' Each error message takes its own line. parMensagens is set only on failure; on
            ' success it keeps whatever the caller passed in.
            parMensagens = strMsgErroValidacao.ToString()
            Return False
        End If

        Return True
    End Function

End Class
