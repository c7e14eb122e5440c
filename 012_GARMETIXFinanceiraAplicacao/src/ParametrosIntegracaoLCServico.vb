' Manages the per-year LC integration parameters. CPC writes are validated, hashed, stored, backed
' up and logged, in that order, while the LCCP methods read and write the copy in the LC database
' with no hash, backup or log. ImportarExercicioAnterior and InicializaLCCP build on those public
' methods to carry a configuration into a new exercise year. The DAOs, factory, log service and
' cryptography service are Shared, so one instance's constructor choices are seen by all others.
' The cryptography service is created lazily by CalcularChaveHash or ValidarIntegridadeCadastro,
' and backups depend on that having already happened.
Imports AutoMapper
Imports System.Math
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB

''' <summary>
''' Stores the GARMETIX LC integration parameters per exercise year in the CPC database, with
''' hash, backup and system log. It also reads and writes the matching record in the LC
''' database.
''' </summary>
Public Class ParametrosIntegracaoLCServico
    Implements IParametrosIntegracaoLCServico, IDisposable

#Region " IDisposable Support "
    ''' <summary>
    ''' Disposes the Shared LC DAO through its IDisposable interface.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DirectCast(parametrosIntegracaoLCDAO, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Atributos"

    ''' <summary>
    ''' Created once by subInicializaCriptografia for the ParametroIntegracaoLC table and reused by
    ''' every instance after that.
    ''' </summary>
    Private Shared criptografiaServico As ICriptografiaServico
    Private Shared provider As String = "ado.net"
#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Replaced by every constructor call, so the most recently built instance decides whether
    ''' logging uses the mock provider.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared parametrosIntegracaoLCDAO As IParametrosIntegracaoLCDAO = factory.ParametrosIntegracaoLCDao

    Private Shared parametrosIntegracaoContratosDAO As IParametrosIntegracaoContratualDAO = factory.ParametrosIntegracaoContratualDAO

#End Region

#Region "Construtores"

    ''' <summary>
    ''' When dataProviderMock is set, the provider name is read from the DataProviderMock app
    ''' setting in the executing assembly's configuration file. The Shared factory and LC DAO are
    ''' then rebuilt from that provider.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosIntegracaoLCDAO = factory.ParametrosIntegracaoLCDao
        End If

        logSistemaServico = New LogSistemaServico(dataProviderMock)

        ' Registers the view model mappings that every Mapper.Map call in this class relies on.
        AutoMapperConfig.InicializarAutoMapperParametrosIntegracaoLC()
    End Sub

#End Region

#Region "Métodos privados"

    Private Sub subInicializaCriptografia(ByVal parDatabaseCPC As VBLibrary.DAODatabase)
        If criptografiaServico Is Nothing Then
            criptografiaServico = New CriptografiaServico()

            criptografiaServico.Inicializar(enuCriptoTabela.ParametroIntegracaoLC, parDatabaseCPC)
        End If
    End Sub

    Private Function CalcularChaveHash(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As String

        subInicializaCriptografia(parDatabaseCPC)

        Return criptografiaServico.CalcularChaveHash(Of ParametrosIntegracaoLC)(parParametro)

    End Function

    ''' <summary>
    ''' An Id of 0 means the record was just inserted, so it is reloaded by its exercise year to get
    ''' the stored Id, and the backup is added. A non-zero Id updates the existing backup instead.
    ''' Returns False when XML generation, validation or the DAO call fails, which in turn makes
    ''' Adicionar and Atualizar return False.
    ''' </summary>
    Private Function GravarTabelaBackup(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As Boolean

        Dim backup As New ParametrosIntegracaoLCBackup
        Dim mudouId As Boolean

        If parParametro.Id = 0 Then
            parParametro = parametrosIntegracaoLCDAO.Obter(parParametro.dtAnoExercicio, parDataBaseCPC)
            mudouId = True
        End If

        backup.Id = parParametro.Id

        ' Needs criptografiaServico, which CalcularChaveHash has already created in both callers.
        If Not criptografiaServico.CalcularXMLBackup(parParametro, backup.XML) Then
            Return False
        End If

        If Not backup.EhValido() Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(backup.Erros)
            Return False
        End If

        If mudouId Then
            Return parametrosIntegracaoLCDAO.AdicionarBackup(backup, parDataBaseCPC)
        Else
            Return parametrosIntegracaoLCDAO.AtualizarBackup(backup, parDataBaseCPC)
        End If

    End Function

    ''' <summary>
    ''' The stored parameters' integrity is checked against the movement database before the
    ''' entity's own rules. The first failure is reported and stops the write.
    ''' </summary>
    Private Function ValidarGravacao(ByVal parParametro As ParametrosIntegracaoLC, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean

        Dim mensagem As String = ""

        If Not ValidarIntegridadeCadastro(parDataBaseCPC, parDatabaseMovto, mensagem) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagem)
            Return False
        End If

        If Not parParametro.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parParametro.Erros)
            Return False
        End If

        Return True

    End Function

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' The order matters. HASH is set before ValidarGravacao, so the entity is validated with its
    ''' hash filled in. The backup runs after the insert, so its Id lookup can find the new row. A
    ''' log failure is reported but does not change the True result.
    ''' </summary>
    Public Function Adicionar(ByVal parParametro As Aplicacao.ParametrosIntegracaoLCViewModel, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.Adicionar

        Dim parametro As ParametrosIntegracaoLC = Mapper.Map(Of Aplicacao.ParametrosIntegracaoLCViewModel, ParametrosIntegracaoLC)(parParametro)

        parametro.HASH = CalcularChaveHash(parametro, parDataBaseCPC)

        If Not ValidarGravacao(parametro, parDataBaseCPC, parDatabaseMovto) Then
            Return False
        End If

        If Not parametrosIntegracaoLCDAO.Adicionar(parametro, parDataBaseCPC) Then
            Return False
        End If

        If Not GravarTabelaBackup(parametro, parDataBaseCPC) Then
            Return False
        End If

        ' On insert, logging is optional and controlled by the view model's RegistrarLog flag.
        If parParametro.RegistrarLog AndAlso Not GravaLog(True, parParametro, parDatabaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")
        End If

        Return True

    End Function

    Public Function Atualizar(ByVal parParametro As Aplicacao.ParametrosIntegracaoLCViewModel, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.Atualizar

        Dim parametro As ParametrosIntegracaoLC = Mapper.Map(Of Aplicacao.ParametrosIntegracaoLCViewModel, ParametrosIntegracaoLC)(parParametro)

        ' The status change is applied before hashing, so the stored hash covers the updated
        ' status.
        parametro.AlterarStatusIntegracaoContrato()

        parametro.HASH = CalcularChaveHash(parametro, parDataBaseCPC)

        If Not ValidarGravacao(parametro, parDataBaseCPC, parDatabaseMovto) Then
            Return False
        End If

        If Not parametrosIntegracaoLCDAO.Atualizar(parametro, parDataBaseCPC) Then
            Return False
        End If

        If Not GravarTabelaBackup(parametro, parDataBaseCPC) Then
            Return False
        End If

        ' Unlike Adicionar, an update is always logged, whatever RegistrarLog says.
        If Not GravaLog(False, parParametro, parDatabaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log do sistema.")
        End If

        Return True

    End Function

    Public Function Obter(ByVal parExercicio As Short, ByVal parDataBaseCPC As VBLibrary.DAODatabase) As Aplicacao.ParametrosIntegracaoLCViewModel Implements IParametrosIntegracaoLCServico.Obter

        Dim ParametrosIntegracaoLC As Aplicacao.ParametrosIntegracaoLCViewModel = Mapper.Map(Of ParametrosIntegracaoLC, ParametrosIntegracaoLCViewModel)(parametrosIntegracaoLCDAO.Obter(parExercicio, parDataBaseCPC))

        ' IntegracaoAtiva is not stored. It is derived here and is True only when idIntegracao is
        ' IntegracaoViaRedeGovLC; a Nothing result is returned without this step.
        If ParametrosIntegracaoLC IsNot Nothing Then
            ParametrosIntegracaoLC.IntegracaoAtiva = (ParametrosIntegracaoLC.idIntegracao = enuIntegracaoLC.IntegracaoViaRedeGovLC)
        End If
        Return ParametrosIntegracaoLC

    End Function

    Public Function ValidarIntegridadeCadastro(ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByRef parMensagem As String) As Boolean Implements IParametrosIntegracaoLCServico.ValidarIntegridadeCadastro
        subInicializaCriptografia(parDataBaseCPC)

        Return criptografiaServico.ValidarIntegridade(False, parDatabaseMovto, parMensagem)
    End Function
    ''' <summary>
    ''' Returns False only when a token is needed and the ParametroIntegraLC authorization fails. A
    ''' token is needed when an LC record exists for the current exercise and either of two things
    ''' holds: it is currently via network and the requested idIntegracao differs, or the contract
    ''' integration is active and the requested status differs from its stored one. Example: stored
    ''' via network and requested NaoUtiliza makes the first clause True, so the token is checked.
    ''' With no LC record, the method returns True without checking.
    ''' </summary>
    Public Function ValidarAlteracaoFormaIntegracao(paridIntegracao As Integer, parIntegracaoContratosAtiva As Boolean, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal dataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.ValidarAlteracaoFormaIntegracao
        Dim parametroIntegracaoContratos As ParametroIntegracaoContrato
        Dim parametroLC As Aplicacao.ParametrosIntegracaoLCViewModel

        ' Turns the Boolean request into the status enum so it can be compared with the contract
        ' record's Status.
        Dim statusNovo As StatusIntegracaoContrato = If(parIntegracaoContratosAtiva = True, StatusIntegracaoContrato.Ativo, StatusIntegracaoContrato.Inativo)

        parametroLC = Obter(ParametrosSistema.Exercicio, parDataBaseCPC)

        parametroIntegracaoContratos = parametrosIntegracaoContratosDAO.Obter(dataBasePPA)

        If parametroLC IsNot Nothing AndAlso
            (((parametroLC.idIntegracao <> paridIntegracao) AndAlso parametroLC.idIntegracao = enuIntegracaoLC.IntegracaoViaRedeGovLC) OrElse
            (parametroIntegracaoContratos.EhAtivo AndAlso parametroIntegracaoContratos.Status <> statusNovo)) Then
            If Not supVerificaAutorizacaoToken("ParametroIntegraLC") Then
                supSMsgBox("É necessário autorização para alterar a Forma da Integração.", vbInformation)
                Return False
            End If
        End If

        Return True
    End Function
    Public Function IncrementarVersao(ByVal parExercicio As Short, parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.IncrementarVersao
        ' Delegates entirely to the DAO; no hash, backup or log is written for the version change.
        Return parametrosIntegracaoLCDAO.IncrementarVersao(parExercicio, parDatabaseCPC)
    End Function
    ''' <summary>
    ''' Writes straight to the LC database through the DAO. None of the CPC-side validation,
    ''' hashing, backup or logging applies.
    ''' </summary>
    Public Function AdicionarLCCP(ByVal parParametro As Aplicacao.ParametrosIntegracaoLCViewModel, ByVal parDatabaseLC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.AdicionarLCCP

        Dim parametro As ParametrosIntegracaoLC = Mapper.Map(Of Aplicacao.ParametrosIntegracaoLCViewModel, ParametrosIntegracaoLC)(parParametro)

        If Not parametrosIntegracaoLCDAO.AdicionarLCCP(parametro, parDatabaseLC) Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Unlike Obter, this does not derive IntegracaoAtiva.
    ''' </summary>
    Public Function ObterLCCP(ByVal parExercicio As Short, ByVal parDatabaseLC As VBLibrary.DAODatabase) As Aplicacao.ParametrosIntegracaoLCViewModel Implements IParametrosIntegracaoLCServico.ObterLCCP

        Dim ParametrosIntegracaoLC As Aplicacao.ParametrosIntegracaoLCViewModel = Mapper.Map(Of ParametrosIntegracaoLC, ParametrosIntegracaoLCViewModel)(parametrosIntegracaoLCDAO.ObterLCCP(parExercicio, parDatabaseLC))

        Return ParametrosIntegracaoLC

    End Function
    Public Function AtualizarLCCP(ByVal parParametro As Aplicacao.ParametrosIntegracaoLCViewModel, ByVal parDatabaseLC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.AtualizarLCCP
        Dim parametro As ParametrosIntegracaoLC = Mapper.Map(Of Aplicacao.ParametrosIntegracaoLCViewModel, ParametrosIntegracaoLC)(parParametro)

        If Not parametrosIntegracaoLCDAO.AtualizarLCCP(parametro, parDatabaseLC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds a one-line description from the view model fields and records it through the log
    ''' service in the movement database. Example: an inclusion with idIntegracao NaoUtiliza and
    ''' idLancaReserva 2 starts with "Inclusao, Nao Utiliza UG: " and ends with " Lanca Reserva:
    ''' Sim". Any idLancaReserva other than 2 is logged as "Nao".
    ''' </summary>
    Private Function GravaLog(ByVal parInclusao As Boolean, parParametros As ParametrosIntegracaoLCViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
        Dim novoLog As LogSistemaViewModel
        Dim descricao As String

        descricao = If(parInclusao = False, "Atualizacao, ", "Inclusao, ")

        descricao += If(parParametros.idIntegracao = enuIntegracaoLC.NaoUtiliza, "Nao Utiliza", "Integra c/ LC via Rede, ")
        descricao += " UG: " & parParametros.cdUnidadeGestora
        descricao += " Caminho: " & parParametros.dsCaminho
        descricao += " Exercicio: " & parParametros.dtAnoExercicio
        descricao += " Versao: " & parParametros.nrVersao
        descricao += " Lanca Reserva: " & If(parParametros.idLancaReserva = 2, "Sim", "Nao")

        ' The system code comes from the entry-system setting, and the user and date come from
        ' global state. The second argument is passed as 0.
        novoLog = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), 0, glbCdUsuario,
                                          VariaveisGlobais.glbDtMovimento, "Parâmetros de Integração com o GARMETIX LC",
                                          descricao)
        Return logSistemaServico.Adicionar(novoLog, parDataBaseMovto)

    End Function
    ''' <summary>
    ''' Copies last year's LC setup to parExercicio, but only when last year integrated via network;
    ''' otherwise it returns True without changing anything. The LC database is opened from the
    ''' LCCETIL.INI file under last year's path. The LC copy is handled before the CPC copy.
    ''' </summary>
    Public Function ImportarExercicioAnterior(ByVal parExercicio As Short, ByVal parDatabaseCPCAnterior As VBLibrary.DAODatabase, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.ImportarExercicioAnterior
        Dim OldParam As ParametrosIntegracaoLCViewModel
        Dim NewParam As ParametrosIntegracaoLCViewModel
        Dim newParamLC As ParametrosIntegracaoLCViewModel
        Dim oldParamLC As ParametrosIntegracaoLCViewModel
        Dim DataBaseLC As VBLibrary.DAODatabase = Nothing

        NewParam = Obter(parExercicio, parDatabaseCPC)

        OldParam = Obter(parExercicio - 1, parDatabaseCPCAnterior)


        If OldParam IsNot Nothing AndAlso OldParam.idIntegracao = enuIntegracaoLC.IntegracaoViaRedeGovLC Then

            DataBaseLC = FuncoesGerais.FugAbreBancoDados(OldParam.dsCaminho & "\LCCETIL.INI", "GARMETIX LC")

            If DataBaseLC Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível copiar os parâmetros de integração GARMETIX LC para o exercício de " & parExercicio & ". Verifique as configurações em: CP/Integrações/Parâmetros.")
            End If

            Try
                ' With no previous-year record in the LC database, the method returns True and
                ' also skips the CPC copy below.
                oldParamLC = ObterLCCP(parExercicio - 1, DataBaseLC)

                If oldParamLC Is Nothing Then
                    Return True
                Else
                    newParamLC = ObterLCCP(parExercicio, DataBaseLC)

                    ' A missing target year is added. An existing one is overwritten only if it is
                    ' not already via network, so a target year already set to via network keeps
                    ' its own values.
                    If newParamLC Is Nothing Then
                        oldParamLC.dtAnoExercicio = parExercicio
                        ' Every occurrence of the previous year's number in the path text is
                        ' replaced by the new year's number. For example, a path ending in year
                        ' N-1 becomes one ending in N.
                        oldParamLC.dsCaminho = Replace(oldParamLC.dsCaminho, parExercicio - 1, parExercicio)
                        If Not AdicionarLCCP(oldParamLC, DataBaseLC) Then
                            Return False
                        End If
                    Else
                        If newParamLC IsNot Nothing AndAlso newParamLC.idIntegracao <> enuIntegracaoLC.IntegracaoViaRedeGovLC Then
                            oldParamLC.dtAnoExercicio = parExercicio
                            oldParamLC.dsCaminho = Replace(oldParamLC.dsCaminho, parExercicio - 1, parExercicio)
                            If Not AtualizarLCCP(oldParamLC, DataBaseLC) Then
                                Return False
                            End If
                        End If
                    End If

                    ' The CPC record follows the same add-or-overwrite rule but goes through
                    ' Adicionar or Atualizar, so it is validated, hashed, backed up and logged.
                    If NewParam Is Nothing Then
                        OldParam.dtAnoExercicio = parExercicio
                        If Not Adicionar(OldParam, parDatabaseCPC, parDataBaseMovto) Then
                            Return False
                        End If
                    Else
                        If NewParam.idIntegracao <> enuIntegracaoLC.IntegracaoViaRedeGovLC Then
                            OldParam.dtAnoExercicio = parExercicio
                            If Not Atualizar(OldParam, parDatabaseCPC, parDataBaseMovto) Then
                                Return False
                            End If
                        End If
                    End If
                End If
            Finally
                ' Runs on every exit from the Try block, including the early Return statements.
                DataBaseLC.Close()
            End Try
        End If

        Return True

    End Function
    ''' <summary>
    ''' Adds a default record for the year through a fresh instance built without the mock flag.
    ''' That constructor also replaces the Shared log service. The defaults set the path to C:\ and
    ''' idLancaReserva to 2, which GravaLog reports as Sim.
    ''' </summary>
    Public Function InicializaLCCP(ByVal parExercicio As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.InicializaLCCP
        Dim Obj As ParametrosIntegracaoLCServico
        Dim viewModel As ParametrosIntegracaoLCViewModel

        Obj = New ParametrosIntegracaoLCServico
        viewModel = New ParametrosIntegracaoLCViewModel With {
            .idIntegracao = 1,
            .dsCaminho = "C:\",
            .nrVersao = 1,
            .idLancaReserva = 2,
            .dtAnoExercicio = Val(parExercicio)
        }

        If Obj.Adicionar(viewModel, parDatabaseCPC, parDataBaseMovto) = False Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' True only when a record exists for the year and its idIntegracao is IntegracaoViaRedeGovLC.
    ''' </summary>
    Public Function Integrado(ByVal parExercicio As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoLCServico.Integrado

        Dim viewModel As ParametrosIntegracaoLCViewModel = Me.Obter(parExercicio, parDatabaseCPC)

        If viewModel IsNot Nothing AndAlso viewModel.idIntegracao = enuIntegracaoLC.IntegracaoViaRedeGovLC Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

End Class
