' Manages Reinf processes and the credores linked to them. View models are mapped to domain
' objects with AutoMapper and saved through DAOs taken from a shared factory, and each insert,
' update and delete writes a system log entry. Writes follow a fixed path: copy the first credor
' onto the process header, map and validate, save the process row, replace its credor rows, then
' log on the movement database. Reads map the stored process back and attach its credor list with
' one extra query per process. Provider, factory and DAOs are Shared, so every instance uses the
' same DAO objects, and the mock-mode constructor swaps them for all instances at once.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao


Public Class ProcessoReinfServico
    Implements IProcessoReinfServico

    Implements IDisposable


    ''' <summary>
    ''' Shared fields are initialized once per type with the "ado.net" provider, and the DAOs below
    ''' are taken from this factory at that moment.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' Assigned by each constructor, so the most recently constructed instance decides which log
    ''' service every instance writes through.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared ProcessoReinfDAO As IProcessoReinfDAO = factory.ProcessoReinfDAO
    Private Shared ProcessoReinfContribuinteDAO As IProcessoReinfContribuinteDAO = factory.ProcessoReinfContribuinteDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Because ProcessoReinfDAO is Shared, this disposes the one DAO object that every instance of
    ''' the class uses.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ProcessoReinfDAO.Dispose()
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' Mock mode sets a fixed logged-in user so GerarViewModelLog has a cdUsuario to read. It
        ' then takes the provider name from the DataProviderMock setting in the executing
        ' assembly's own config file and rebuilds the shared factory and process DAO from it.
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ProcessoReinfDAO = factory.ProcessoReinfDAO

        End If

        ' The maps are registered on every construction, before any method maps a view model or
        ' domain object.
        AutoMapperConfig.InicializarProcessoReinfContribuinte()
        AutoMapperConfig.InicializarProcessoReinf()
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds a log entry dated today for the PROCESSO_REINF form, stamped with the entry system's
    ''' code, the creating UG and the logged-in user's cdUsuario. parTarefa is the free text
    ''' describing the action, and UsuarioLogadoSistema.Usuario must already be set.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Dim vLog As New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                   ParametrosSistema.UGCriacao,
                                   UsuarioLogadoSistema.Usuario.cdUsuario,
                                   GARMETIX.Financeira.Dominio.enuFormulario.PROCESSO_REINF,
                                   Date.Today,
                                   FuncoesGerais.FugObterDescricaoEnumerador(GARMETIX.Financeira.Dominio.enuFormulario.PROCESSO_REINF),
                                   parTarefa)

        Return vLog
    End Function


    ''' <summary>
    ''' Inserts a process in a fixed order, with each failed step reporting its message through
    ''' TratamentoExcecoes. The process and credor rows go to parDataBasePPA, while the log goes to
    ''' parDataBaseMovto.
    ''' </summary>
    Public Function Adicionar(parProcesso As ProcessoReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Adicionar

        ' Runs before the mapping so that cdCredor and CodigoUnidadeGestoraCredor, copied from the
        ' first credor, are already on the view model that gets mapped.
        If Not AtribuirCredorNoProcesso(parProcesso) Then
            Return Nothing
        End If

        Dim processo As ProcessoReinf = AutoMapper.Mapper.Map(Of ProcessoReinfViewModel, ProcessoReinf)(parProcesso)

        ' The errors collected by the domain object are passed on as a whole rather than one by
        ' one.
        If Not processo.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(processo.Erros)
        End If

        Dim nrProcesso = processo.NrProcesso.Trim()

        If Not ProcessoReinfDAO.Adicionar(processo, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o Processo.")
        End If

        ' Credores are saved after the process row because AdicionarCredores stamps each one with
        ' the process Id.
        If Not AdicionarCredores(processo, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar os clientes do processo.")
        End If

        'adiciona o log do processo
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Inserido Processo Reinf : " + String.Format("Número: {0}", parProcesso.NrProcesso)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Processo Reinf.")
        End If

        Return AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(processo)
    End Function

    ''' <summary>
    ''' Same sequence as Adicionar but with an update of the process row. The credor rows are
    ''' replaced wholesale rather than merged, because AdicionarCredores deletes every existing row
    ''' for the Id before inserting the current list.
    ''' </summary>
    Public Function Atualizar(parProcesso As ProcessoReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Atualizar

        If Not AtribuirCredorNoProcesso(parProcesso) Then
            Return Nothing
        End If


        Dim processo As ProcessoReinf = AutoMapper.Mapper.Map(Of ProcessoReinfViewModel, ProcessoReinf)(parProcesso)

        If Not processo.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(processo.Erros)
        End If

        Dim nrProcesso = processo.NrProcesso.Trim()

        If Not ProcessoReinfDAO.Atualizar(processo, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Processo.")
        End If

        If Not AdicionarCredores(processo, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar os clientes do processo.")
        End If


        'adiciona o log do processo
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Atualizado Processo Reinf : " + String.Format("Número: {0}", parProcesso.NrProcesso)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Processo Reinf.")
        End If

        Return AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(processo)
    End Function

    ''' <summary>
    ''' Gives Nothing when the mapped DAO result is Nothing. Otherwise the credor list is loaded by
    ''' a second query on the process id.
    ''' </summary>
    Public Function Obter(parId As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Obter
        Dim processo As ProcessoReinfViewModel =
        AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(ProcessoReinfDAO.Obter(parId, parDataBasePPA))

        If processo IsNot Nothing Then
            processo.listaCredores = ObterListaCredores(processo.id, parDataBasePPA)
        End If

        Return processo
    End Function

    ''' <summary>
    ''' Looks the process up by number and registration date instead of id, with the same Nothing
    ''' handling and credor loading.
    ''' </summary>
    Public Function Obter(parNrProcesso As String, parDtCadastro As Date, parDataBasePPA As DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Obter
        Dim processo As ProcessoReinfViewModel =
            AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(ProcessoReinfDAO.Obter(parNrProcesso, parDtCadastro, parDataBasePPA))

        If processo IsNot Nothing Then
            processo.listaCredores = ObterListaCredores(processo.id, parDataBasePPA)
        End If

        Return processo
    End Function

    ''' <summary>
    ''' Only the id of the view model takes part in the existence check.
    ''' </summary>
    Public Function ExisteProcesso(parProcesso As ProcessoReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IProcessoReinfServico.ExisteProcesso

        Return ProcessoReinfDAO.ExisteProcesso(parProcesso.id, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Opens the lookup screen over parSQL with the captions Número, Contribuinte and Tipo, passing
    ''' a fresh view model for the chosen row to be written into. Returns Nothing when
    ''' fugExecutaTelaConsulta reports False, otherwise that same instance.
    ''' </summary>
    Private Function ConsultarPadrao(parSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel

        Dim processo As New ProcessoReinfViewModel
        Dim dispararConsulta As Boolean

        dispararConsulta = PesquisaTabela.fugExecutaTelaConsulta(Of ProcessoReinfViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect,
                                                                                            parSQL,
                                                                                            "Processos Administrativos Reinf",
                                                                                            "PROCESSO_REINF",
                                                                                            "NrProcesso @nmFornecedor @dsTipoProcesso",
                                                                                            "NrProcesso nmFornecedor dsTipoProcesso",
                                                                                            "[Número] [Contribuinte] [Tipo]",
                                                                                            "21 50 15",
                                                                                            9000),
                                                                                            processo)
        If Not dispararConsulta Then
            Return Nothing
        End If

        Return processo
    End Function

    ''' <summary>
    ''' The DAO builds the SQL from the unidade gestora code, and the screen handling is shared
    ''' through ConsultarPadrao.
    ''' </summary>
    Public Function Consultar(parcdUnidadeGestora As Integer,
        parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Consultar
        Return ConsultarPadrao(ProcessoReinfDAO.ObterSQLConsulta(parcdUnidadeGestora), parDataBasePPA)
    End Function

    ''' <summary>
    ''' Same lookup, with the SQL built from unidade gestora, fornecedor and registration date.
    ''' </summary>
    Public Function Consultar(parcdUnidadeGestora As Integer,
                              parcdFornecedor As Integer,
                              pardtCadastro As Date,
                              parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.Consultar
        Return ConsultarPadrao(ProcessoReinfDAO.ObterSQLConsulta(parcdUnidadeGestora, parcdFornecedor, pardtCadastro), parDataBasePPA)
    End Function

    ''' <summary>
    ''' Same lookup, with the SQL built from the suspension indicator query and the empenho emission
    ''' date.
    ''' </summary>
    Public Function ConsultarPorIndicativoSuspensao(parcdUnidadeGestora As Integer, parcdFornecedor As Integer, parDtEmissaoEmpenho As Date, parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.ConsultarPorIndicativoSuspensao
        Return ConsultarPadrao(ProcessoReinfDAO.ObterSQLConsultaPorIndicativoSuspensao("", parcdUnidadeGestora, parcdFornecedor, parDtEmissaoEmpenho), parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns the mapped DAO result as it is, without loading the credor list that the Obter
    ''' overloads attach.
    ''' </summary>
    Public Function ObterPorIndicativoSuspensao(parcdUnidadeGestora As Integer, parNrProcesso As String, parcdFornecedor As Integer, parDtEmissaoEmpenho As Date, parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.ObterPorIndicativoSuspensao
        Return AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(ProcessoReinfDAO.ObterPorIndicativoSuspensao(parNrProcesso, parcdUnidadeGestora, parcdFornecedor, parDtEmissaoEmpenho, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Maps each process found for the fornecedor and loads its credores with one query per
    ''' process. An empty DAO list gives an empty result.
    ''' </summary>
    Public Function ObterTodosProcessos(parCdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of ProcessoReinfViewModel) Implements IProcessoReinfServico.ObterTodosProcessos

        Dim processos As List(Of ProcessoReinf) = ProcessoReinfDAO.ObterTodosProcessos(parCdFornecedor, parDataBasePPA)
        Dim listaProcessosView As New List(Of ProcessoReinfViewModel)

        For Each itemProcesso As ProcessoReinf In processos
            Dim processoview As ProcessoReinfViewModel
            processoview = AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(itemProcesso)
            processoview.listaCredores = ObterListaCredores(itemProcesso.Id, parDataBasePPA)
            listaProcessosView.Add(processoview)
        Next

        Return listaProcessosView
    End Function

    ''' <summary>
    ''' Same mapping and per-process credor loading as ObterTodosProcessos, over the DAO's
    ''' ObterProcessosPorFornecedor query.
    ''' </summary>
    Public Function ObterProcessosPorFornecedor(parCdFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.List(Of ProcessoReinfViewModel) Implements IProcessoReinfServico.ObterProcessosPorFornecedor

        Dim processos As List(Of ProcessoReinf) = ProcessoReinfDAO.ObterProcessosPorFornecedor(parCdFornecedor, parDataBasePPA)
        Dim listaProcessosView As New List(Of ProcessoReinfViewModel)

        For Each itemProcesso As ProcessoReinf In processos
            Dim processoview As ProcessoReinfViewModel
            processoview = AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(itemProcesso)
            processoview.listaCredores = ObterListaCredores(itemProcesso.Id, parDataBasePPA)
            listaProcessosView.Add(processoview)
        Next

        Return listaProcessosView
    End Function

    ''' <summary>
    ''' Finds the process tied to a service invoice id. Gives Nothing when none is found, otherwise
    ''' the process with its credores attached.
    ''' </summary>
    Public Function ObterProcessosPorNotaFiscal(parIdNotaFiscalServico As Double, parDataBasePPA As VBLibrary.DAODatabase) As ProcessoReinfViewModel Implements IProcessoReinfServico.ObterProcessosPorNotaFiscal

        Dim processo As ProcessoReinfViewModel =
        AutoMapper.Mapper.Map(Of ProcessoReinf, ProcessoReinfViewModel)(ProcessoReinfDAO.ObterProcessoPorNotaFiscal(parIdNotaFiscalServico, parDataBasePPA))

        If processo IsNot Nothing Then
            processo.listaCredores = ObterListaCredores(processo.id, parDataBasePPA)
        End If

        Return processo
    End Function

    ''' <summary>
    ''' Deletes in dependency order: refuse when a liquidation document references the process,
    ''' remove its transmission history, then its credor rows, then the process row, and finally log
    ''' the number and header cdCredor. Returns False only when a history removal fails, and history
    ''' entries already removed by then stay removed.
    ''' </summary>
    Public Function Excluir(parProcesso As ProcessoReinfViewModel, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IProcessoReinfServico.Excluir

        Dim serviceDocLiq As IDocumentoLiquidacaoServico = New DocumentoLiquidacaoServico()
        Dim documento = serviceDocLiq.ObterPorProcessoReinf(parProcesso.id, parDataBaseMovto)

        If (documento.Count > 0) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido remover Processo que esteja vinculado a Documento de Liquidação.")
        End If

        'remove o historico de transmissao
        If Not RemoverHistoricoTransmissao(parProcesso.id, parDataBasePPA, parDataBaseMovto) Then
            Return False
        End If

        ' Credor rows point at the process through IdProcesso, so they are removed before the
        ' process row.
        If Not ProcessoReinfContribuinteDAO.Excluir(parProcesso.id, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover os credores vinculados ao Processo.")
        End If

        If Not ProcessoReinfDAO.Excluir(parProcesso.id, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o Processo.")
        End If

        Dim detalhe As String = String.Format("Número: {0} Credor: {1}", parProcesso.NrProcesso, parProcesso.cdCredor)

        'adiciona o log
        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Removido Processo Reinf : {0}", detalhe)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Processo Reinf.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the EFDReinf_Processo history list for the creating UG and keeps the entries whose
    ''' Id_Processo matches. Removal stops at the first failure and returns False: with three
    ''' matches and a failure on the second, the first stays removed and the third is left in place.
    ''' </summary>
    Private Function RemoverHistoricoTransmissao(parIdProcesso As Integer, parDataBasePPA As VBLibrary.DAODatabase, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
        Dim svcHistTrans As IHistoricoTransmissaoEFDReinfServico = New HistoricoTransmissaoEFDReinfServico()
        Dim listaHistTrans As List(Of TransmissaoEFDReinfViewModel) = svcHistTrans.ObterLista(ParametrosSistema.UGCriacao, 0, TipoEstruturaHistoricoTran.EFDReinf_Processo, True, parDataBasePPA)

        For Each histTrans As TransmissaoEFDReinfViewModel In listaHistTrans.Where(Function(x) x.Id_Processo = parIdProcesso)
            If (Not svcHistTrans.Remover(histTrans, parDataBasePPA, parDataBaseMovto)) Then
                Return False
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' Maps each stored credor of the process. An empty DAO list yields an empty list, not Nothing.
    ''' </summary>
    Private Function ObterListaCredores(parProcessoId As Integer, parDataBasePPA As DAODatabase) As List(Of ProcessoReinfContribuinteViewModel)
        Dim clientes As New List(Of ProcessoReinfContribuinteViewModel)

        Dim lista As List(Of ProcessoReinfContribuinte) = ProcessoReinfContribuinteDAO.Obter(parProcessoId, parDataBasePPA)
        If lista.Count > 0 Then
            For Each cliente As ProcessoReinfContribuinte In lista
                clientes.Add(AutoMapper.Mapper.Map(Of ProcessoReinfContribuinte, ProcessoReinfContribuinteViewModel)(cliente))
            Next

        End If

        Return clientes

    End Function

    ''' <summary>
    ''' Replaces the credor set: every existing row for the process Id is deleted, then each credor
    ''' is stamped with that Id and inserted. With a Nothing or empty list, the process ends up with
    ''' no credor rows. Returns False at the first failed delete or insert, and rows inserted before
    ''' the failure stay in place.
    ''' </summary>
    Private Function AdicionarCredores(parProcesso As ProcessoReinf, parDataBasePPA As DAODatabase) As Boolean

        If Not ProcessoReinfContribuinteDAO.Excluir(parProcesso.Id, parDataBasePPA) Then
            Return False
        End If

        'adiciona os credores
        If (parProcesso.listaCredores IsNot Nothing AndAlso parProcesso.listaCredores.Count > 0) Then
            For Each credor As ProcessoReinfContribuinte In parProcesso.listaCredores
                credor.IdProcesso = parProcesso.Id
                If Not ProcessoReinfContribuinteDAO.Adicionar(credor, parDataBasePPA) Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function


    ''' <summary>
    ''' Checks that at least one credor is present, then copies the first credor's CodigoCredor and
    ''' CodigoUnidadeGestoraCredor onto the process header. With several credores, only the first
    ''' one decides the header values.
    ''' </summary>
    Private Function AtribuirCredorNoProcesso(ByRef parProcesso As ProcessoReinfViewModel) As Boolean
        'se a lista nao tem nenhum credor repassa a mensagem de erro
        If (parProcesso.listaCredores Is Nothing OrElse parProcesso.listaCredores.Count = 0) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido gravar o processo sem credor vinculado.")
        End If

        If (parProcesso.listaCredores.Count > 0) Then
            parProcesso.cdCredor = parProcesso.listaCredores.FirstOrDefault.CodigoCredor
            parProcesso.CodigoUnidadeGestoraCredor = parProcesso.listaCredores.FirstOrDefault.CodigoUnidadeGestoraCredor
        End If

        Return True
    End Function

End Class
