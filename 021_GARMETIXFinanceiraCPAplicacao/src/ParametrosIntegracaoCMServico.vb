Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Implementação da ação de negócio de parâmetros para integração com o CM
''' </summary>
''' <remarks></remarks>
Public Class ParametrosIntegracaoCMServico
    Implements IParametrosIntegracaoCMServico

    ''' <summary>
    ''' Campo privado para criptografia
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared criptografiaServico As ICriptografiaServico

    ''' <summary>
    ''' This field is Shared and every new instance replaces it. Dispose therefore disposes the
    ''' log service created by the most recent instance.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico

    ''' <summary>
    ''' These fields are Shared, so all instances use one DAO. Constructing with
    ''' dataProviderMock replaces it for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosIntegracaoCMDAO As IParametrosIntegracaoCMDAO = factory.ParametrosIntegracaoCMDao

    ''' <summary>
    ''' Disposes the shared DAO and the shared log service. Any other instance still in use
    ''' depends on both.
    ''' </summary>
    Public Sub Dispose() Implements IParametrosIntegracaoCMServico.Dispose
        parametrosIntegracaoCMDAO.Dispose()
        logSistemaServico.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Construtor da ação de negócio de parametros
    ''' </summary>
    ''' <param name="dataProviderMock">Informa se deve utilizar o data provider mock (Memória)</param>
    ''' <remarks></remarks>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads DataProviderMock from the config file next to the executing assembly. If
            ' that key is missing, reading Value throws.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosIntegracaoCMDAO = factory.ParametrosIntegracaoCMDao
        End If
        ' The log service receives the same dataProviderMock flag, so audit writes follow the
        ' same provider choice as the DAO.
        logSistemaServico = New LogSistemaServico(dataProviderMock)
        Call AutoMapperConfig.InicializarAutoMapperParametrosIntegracaoCM()
    End Sub

    ''' <summary>
    ''' Adiciona o relacionamento de parâmetros
    ''' </summary>
    ''' <param name="parParametro">Entidade de parâmetros</param>
    ''' <param name="parDatabaseCPC">Database do exercício que será atualizado</param>
    ''' <param name="parDataBaseMovto">Database para gravar a auditoria, banco de dados movimento do exercício que está operando</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Adicionar(ByVal parParametro As ParametrosIntegracaoCMViewModel,
                                                  ByVal parDatabaseCPC As VBLibrary.DAODatabase,
                                                  ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.Adicionar
        Dim entidade As ParametrosIntegracaoCM = AutoMapper.Mapper.Map(Of ParametrosIntegracaoCMViewModel, ParametrosIntegracaoCM)(parParametro)
        ' The insert into the exercise database has already run when the log is written to the
        ' movement database. A failed log therefore leaves the new row in place.
        If Not parametrosIntegracaoCMDAO.Adicionar(entidade, parDatabaseCPC) Then
            Return False
        End If
        If Not funGravaLog("Atualizar", parParametro, parDataBaseMovto) Then
            ' A log failure is handed to sugRepassaMensagemExcecao. Return True is reached
            ' only if that call returns.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Atualiza a entidade de parametros com auditoria. 
    ''' </summary>
    ''' <param name="parParametro">Entidade de parametros</param>
    ''' <param name="parDatabaseCPC">Database do exercício que será atualizado</param>
    ''' <param name="parDataBaseMovto">Database para gravar a auditoria, banco de dados movimento do exercído que está operando</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Atualizar(ByVal parParametro As ParametrosIntegracaoCMViewModel,
                              ByVal parDatabaseCPC As VBLibrary.DAODatabase,
                              ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.Atualizar
        Dim entidade As ParametrosIntegracaoCM = AutoMapper.Mapper.Map(Of ParametrosIntegracaoCMViewModel, ParametrosIntegracaoCM)(parParametro)
        ' Same order as Adicionar: the update runs first, then the audit entry is written to
        ' the movement database.
        If Not parametrosIntegracaoCMDAO.Atualizar(entidade, parDatabaseCPC) Then
            Return False
        End If
        If Not funGravaLog("Atualizar", parParametro, parDataBaseMovto) Then
            ' A log failure is handed to sugRepassaMensagemExcecao after the update has
            ' already been applied.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log do sistema.")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Remove o registro de parâmetros da base do eRP
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora que será filtrada para remover o registro de parâmetros</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Remover(ByVal parCdUG As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.Remover
        ' Removal writes no audit entry, unlike Adicionar and Atualizar.
        If Not parametrosIntegracaoCMDAO.Remover(parCdUG, parDatabaseCPC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Obtém os parâmetros da base eRP
    ''' </summary>
    ''' <returns>Retorna uma entidade de parâmetros</returns>
    ''' <remarks></remarks>
    Public Function Obter(ByVal parCdUG As Short,
                          ByVal parDatabaseCPC As VBLibrary.DAODatabase) As ParametrosIntegracaoCMViewModel Implements IParametrosIntegracaoCMServico.Obter
        Return AutoMapper.Mapper.Map(Of ParametrosIntegracaoCM, ParametrosIntegracaoCMViewModel)(parametrosIntegracaoCMDAO.Obter(parCdUG, parDatabaseCPC))
    End Function

    ''' <summary>
    ''' Obtém todos os parâmetros
    ''' </summary>
    ''' <returns>Retorna uma lista de parâmetros</returns>
    ''' <remarks></remarks>
    Public Function ObterTodos(ByVal parDatabaseCPC As VBLibrary.DAODatabase) As List(Of ParametrosIntegracaoCMViewModel) Implements IParametrosIntegracaoCMServico.ObterTodos
        ' For Each over a Nothing list throws, so the DAO must return a list, even an empty
        ' one.
        Dim lista As List(Of ParametrosIntegracaoCM) = parametrosIntegracaoCMDAO.ObterTodos(parDatabaseCPC)
        Dim listaVM As New List(Of ParametrosIntegracaoCMViewModel)
        For Each item In lista
            listaVM.Add(AutoMapper.Mapper.Map(Of ParametrosIntegracaoCM, ParametrosIntegracaoCMViewModel)(item))
        Next

        Return listaVM
    End Function

    ''' <summary>
    ''' Adiciona o registro de parametros da base do CM. Essa adição é acessado o servidor de CM
    ''' com base em jogar nas tabelas existentes.
    ''' </summary>
    ''' <param name="parParametro">Entidade do parâmetro com informações do servidor de CM</param>
    ''' <param name="parExercicio">Exercício filtrado para incluir os parâmetros</param>
    ''' <param name="parDatabaseCM">Conexão do CM com uma base</param>
    ''' <returns>Retorna um boolean</returns>
    ''' <remarks></remarks>
    Public Function AdicionarCM(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.AdicionarCM
        ' A missing CM connection returns False before any mapping happens, rather than
        ' throwing.
        If parDatabaseCM Is Nothing Then
            Return False
        End If

        Dim entidade As ParametrosIntegracaoCM = AutoMapper.Mapper.Map(Of ParametrosIntegracaoCMViewModel, ParametrosIntegracaoCM)(parParametro)
        If Not parametrosIntegracaoCMDAO.AdicionarCM(entidade, parExercicio, parDatabaseCM) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Atualiza a entidade de parametros do CM, sem auditoria. Essa atualização é diretamente com o CM.
    ''' Não tem auditoria porque a atualização é somente em campos de integração.
    ''' </summary>
    ''' <param name="parParametro">Database de parâmetros gravando no CM</param>
    ''' <param name="parExercicio">Exercício que será atualizado</param>
    ''' <returns>Retorna boolean</returns>
    ''' <remarks></remarks>
    Public Function AtualizarCM(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.AtualizarCM
        ' A missing CM connection returns False before any mapping happens, rather than
        ' throwing.
        If parDatabaseCM Is Nothing Then
            Return False
        End If

        Dim entidade As ParametrosIntegracaoCM = AutoMapper.Mapper.Map(Of ParametrosIntegracaoCMViewModel, ParametrosIntegracaoCM)(parParametro)
        If Not parametrosIntegracaoCMDAO.AtualizarCM(entidade, parExercicio, parDatabaseCM) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Obtém os parâmetros da base do CM
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora que será filtrada</param>
    ''' <param name="parExercicio">Exercído que será filtrado</param>
    ''' <param name="parDatabaseCM">Conexão do CM com um exercício específico</param>
    ''' <returns>Retorna uma entidade de parâmetros</returns>
    ''' <remarks></remarks>
    Public Function ObterCM(ByVal parCdUG As Short, ByVal parExercicio As Short,
                          ByVal parDatabaseCM As VBLibrary.DAODatabase) As ParametrosIntegracaoCMViewModel Implements IParametrosIntegracaoCMServico.ObterCM

        ' Returns Nothing when there is no connection, so callers must check the result before
        ' reading it.
        If parDatabaseCM Is Nothing Then
            Return Nothing
        End If

        Return AutoMapper.Mapper.Map(Of ParametrosIntegracaoCM, ParametrosIntegracaoCMViewModel)(parametrosIntegracaoCMDAO.ObterCM(parCdUG, parExercicio, parDatabaseCM))
    End Function

    ''' <summary>
    ''' Remove o registro de parâmetros da base do CM. Essa remoção é acessando o servidor de CM
    ''' com base em jogar nas tabelas existentes.
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora que será filtrada para remover o registro de parâmetros</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoverCM(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.RemoverCM
        If Not parametrosIntegracaoCMDAO.RemoverCM(parCdUG, parExercicio, parDatabaseCM) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Importa os parâmetros do exercício anterior para o exercício atual
    ''' </summary>
    ''' <param name="parExercicio">Exercício atual</param>
    ''' <param name="parDatabaseExercicioAnterior">Database do exercício anterior</param>
    ''' <param name="parDatabaseExercicioAtual">Database do exercício atual</param>
    ''' <param name="parDataBaseMovto">Database do movimento do exercício atual</param>
    ''' <returns>True se importado com sucesso, false caso contrário</returns>
    ''' <remarks></remarks>
    Public Function ImportarExercicioAnterior(ByVal parExercicio As Short,
                                              ByVal parDatabaseExercicioAnterior As VBLibrary.DAODatabase,
                                              ByVal parDatabaseExercicioAtual As VBLibrary.DAODatabase,
                                              ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IParametrosIntegracaoCMServico.ImportarExercicioAnterior

        ' Both years are loaded in full and then matched by management unit code. List.Find
        ' returns only the first match, so a unit listed twice in the current year matches
        ' only its first entry.
        Dim listaExercicioAnterior As List(Of ParametrosIntegracaoCMViewModel) = ObterTodos(parDatabaseExercicioAnterior)
        Dim listaExercicioAtual As List(Of ParametrosIntegracaoCMViewModel) = ObterTodos(parDatabaseExercicioAtual)

        For Each item In listaExercicioAnterior
            Dim parametrosCPC As ParametrosIntegracaoCMViewModel = listaExercicioAtual.Find(Function(p) p.cdUnidadeGestora = item.cdUnidadeGestora)

            ' Only units marked INTEGRADA in the previous year are carried over. All other
            ' units are skipped without any message.
            If ((item.idIntegracao = ENTIDADEINTEGRADA.INTEGRADA)) Then

                ' A unit that already exists in the current year is overwritten only if its
                ' status there is Pendente. Any other status keeps the current row and skips
                ' the unit.
                If (parametrosCPC IsNot Nothing) Then
                    If Not (parametrosCPC IsNot Nothing AndAlso parametrosCPC.idIntegracao = ENTIDADEINTEGRADA.Pendente) Then
                        Continue For
                    End If
                End If

                Dim databaseGARMETIX As VBLibrary.DAODatabase
                ' Opens the CM database using the previous year's path. If the result is
                ' Nothing, the unit is skipped and neither year is changed.
                databaseGARMETIX = FuncoesGerais.FugAbreBancoDados(item.dsCaminho, "GARMETIX CM")
                If ((databaseGARMETIX IsNot Nothing)) Then

                    'Remove o parâmetro no exercício atual se já existir
                    If (parametrosCPC IsNot Nothing) Then
                        ' The current row is removed and then added again. If a step fails,
                        ' the method returns False, and units processed earlier in this loop
                        ' stay imported.
                        If Not Remover(item.cdUnidadeGestora, parDatabaseExercicioAtual, parDataBaseMovto) Then
                            Return False
                        End If
                    End If

                    'Adiciona o parâmetro no exercício atual
                    If Not Adicionar(item, parDatabaseExercicioAtual, parDataBaseMovto) Then
                        Return False
                    End If

                    'Atualiza o parâmetro no CM
                    Dim parametroCM As ParametrosIntegracaoCMViewModel = ObterCM(item.cdUnidadeGestora, parExercicio - 1, databaseGARMETIX)
                    ' The CM record is read for parExercicio - 1. If it is Nothing or not
                    ' INTEGRADA, the CM is left unchanged while the local import already made
                    ' stays.
                    If ((parametroCM IsNot Nothing)) Then
                        If (parametroCM.idIntegracao = ENTIDADEINTEGRADA.INTEGRADA) Then

                            ' Clears whatever the CM holds for the current exercise before
                            ' adding the carried-over row. A failure closes the CM connection
                            ' and aborts the import.
                            If Not RemoverCM(parametroCM.cdUnidadeGestora, parExercicio, databaseGARMETIX) Then
                                databaseGARMETIX.Close()
                                Return False
                            End If

                            ' Replace changes every occurrence of the previous year's digits
                            ' anywhere in the path. For example, with parExercicio 10,
                            ' "Base9\X9" becomes "Base10\X10". A path that does not contain
                            ' the digits is kept unchanged.
                            parametroCM.dsCaminho = Replace(parametroCM.dsCaminho, CType(parExercicio - 1, String), CType(parExercicio, String)) ' Alterando o caminho para o exercício atual

                            If Not AdicionarCM(parametroCM, parExercicio, databaseGARMETIX) Then
                                databaseGARMETIX.Close()
                                Return False
                            End If

                        End If
                    End If

                    ' Closes the CM connection on the success path. Each unit opens its own
                    ' connection.
                    If databaseGARMETIX IsNot Nothing Then
                        databaseGARMETIX.Close()
                    End If
                End If
            End If
        Next

        ' Returns True even when units were skipped. It only reports that no step returned
        ' False.
        Return True
    End Function

    ''' <summary>
    ''' Builds the audit text from the view model and writes it to the movement database through
    ''' the log service.
    ''' </summary>
    Private Function funGravaLog(ByVal parTipoOperacao As String,
                                   ByVal parParametros As ParametrosIntegracaoCMViewModel,
                                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

        Dim entidadeLog As LogSistemaViewModel
        Dim dsGravacao As String = parTipoOperacao

        dsGravacao += " UG: " & CType(parParametros.cdUnidadeGestora, String)

        ' There is no space before the status text. For example, UG 12 with INTEGRADA status
        ' and form 1 gives "Atualizar UG: 12Integrado,  Forma Atualização: ON LINE,  Caminho:
        ' " followed by the path. Any status other than Pendente or INTEGRADA is logged as
        ' "Integração Pendente, ".
        dsGravacao += If(parParametros.idIntegracao = ENTIDADEINTEGRADA.Pendente, "Pendente",
                         If(parParametros.idIntegracao = ENTIDADEINTEGRADA.INTEGRADA, "Integrado, ", "Integração Pendente, "))

        ' Only the value 1 is logged as ON LINE. Any other value, including 0, is logged as
        ' Diária.
        dsGravacao += " Forma Atualização: " & If(parParametros.idFormaAtualizacao = 1, "ON LINE, ", "Diária, ")

        dsGravacao += " Caminho: " & parParametros.dsCaminho

        ' The user and date come from process-wide globals, not from the view model, so
        ' dtAtualizacao is never logged.
        entidadeLog = New LogSistemaViewModel(
            Utils.FuncoesGerais.fugObterCodigoSistemaEntrada(Utils.ParametrosSistema.SistemaEntrada),
            0, SULibrary.modSULIB.glbCdUsuario, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, "Parâmetros de Integração com o GARMETIX CM", dsGravacao)
        ' The log service result is returned unchanged. Adicionar and Atualizar pass a False
        ' result to sugRepassaMensagemExcecao.
        Return logSistemaServico.Adicionar(entidadeLog, parDataBaseMovto)
    End Function

End Class
