#Region "Imports"
''' <summary>
''' Imports Internos
''' </summary>
''' <remarks></remarks>
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.Utils
#End Region

Public Class OrdemCronologicaServico
    Implements IOrdemCronologicaServico

    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' These are Shared, so every instance uses the same DAO and services. Each call to New
    ''' replaces the services for all instances, and a mock instance also switches the factory for
    ''' all of them.
    ''' </summary>
    Private Shared factory As IDaoFactory = GARMETIX.Financeira.FM.Dados.DaoFactories.GetFactory(provider)
    Private Shared ordemCronologicaDao As IOrdemCronologicaDao = factory.OrdemCronologicaDao
    Private Shared ordemCronologicaCampoCriterioServico As IOrdemCronologicaCampoCriterioServico
    Private Shared ordemCronologicaCampoOrdenacaoServico As IOrdemCronologicaCampoOrdenacaoServico
    Private Shared ordemCronologicaPublicacaoServico As IOrdemCronologicaPublicacaoServico
    Private Shared logSistemaServico As ILogSistemaServico

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        ordemCronologicaCampoOrdenacaoServico.Dispose()
        ordemCronologicaCampoCriterioServico.Dispose()
        ordemCronologicaDao.Dispose()
        ordemCronologicaPublicacaoServico.Dispose()
        logSistemaServico.Dispose()

    End Sub

    Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            ' In mock mode the provider name is read from the DataProviderMock setting of the
            ' executing assembly's own config file, not from the application's config.
            provider = CType(System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock"), System.Configuration.KeyValueConfigurationElement).Value
            factory = DaoFactories.GetFactory(provider)
            ordemCronologicaDao = factory.OrdemCronologicaDao
        End If

        ' The ordering maps must be set up before any Mapper.Map call below.
        AutoMapperConfig.InicializarAutoMapperOrdemCronologica()
        ordemCronologicaCampoCriterioServico = New OrdemCronologicaCampoCriterioServico(dataProviderMock)
        ordemCronologicaCampoOrdenacaoServico = New OrdemCronologicaCampoOrdenacaoServico(dataProviderMock)
        ordemCronologicaPublicacaoServico = New OrdemCronologicaPublicacaoServico(dataProviderMock)
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    Private Function GerarViewModelLog(ByVal parTarefa As String) As LogSistemaViewModel
        ' The log date is Date.Today with no time, while the records themselves are stamped with
        ' Date.Now.
        Return New LogSistemaViewModel(fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), ParametrosSistema.UGCriacao, UsuarioLogadoSistema.Usuario.cdUsuario, Date.Today, "Ordem Cronológica", parTarefa)
    End Function

    ''' <summary>
    '''   Obtém por Id.
    ''' </summary>
    ''' <param name="parId">Id.</param>
    ''' <param name="parDataBasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns>Objeto View Model.</returns>
    Public Function Obter(ByVal parId As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements _
        IOrdemCronologicaServico.Obter

        Dim fResultado As OrdemCronologicaViewModel = AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(ordemCronologicaDao.Obter(parId, parDataBasePPA))

        ' A missing row maps to Nothing, and no child rows are read.
        If fResultado Is Nothing Then
            Return Nothing
        Else
            fResultado.ListaCampoCriterio = ordemCronologicaCampoCriterioServico.ObterTodos(parId, parDataBasePPA)
            fResultado.ListaCampoOrdenacao = ordemCronologicaCampoOrdenacaoServico.ObterTodos(parId, parDataBasePPA)

            ' Only Obter sorts the sort fields by Ordem. The list methods keep them in the order
            ' the child service returns them.
            fResultado.ListaCampoOrdenacao = fResultado.ListaCampoOrdenacao.OrderBy(Function(a) a.Ordem).ToList()
            Return fResultado
        End If

    End Function

    ''' <summary>
    ''' Obtém todas a Ordem Cronológica.
    ''' </summary>
    ''' <param name="parDataBasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns>Coleção de objetos View Model.</returns>
    Public Function ObterTodas(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of OrdemCronologicaViewModel) Implements _
        IOrdemCronologicaServico.ObterTodas

        Dim fLista As New List(Of OrdemCronologicaViewModel)()
        Dim fViewModel As OrdemCronologicaViewModel

        For Each fModel As OrdemCronologica In ordemCronologicaDao.ObterTodas(parDataBasePPA)
            fViewModel = AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(fModel)

            fViewModel.ListaCampoCriterio = ordemCronologicaCampoCriterioServico.ObterTodos(fModel.Id, parDataBasePPA)
            fViewModel.ListaCampoOrdenacao = ordemCronologicaCampoOrdenacaoServico.ObterTodos(fModel.Id, parDataBasePPA)

            fLista.Add(fViewModel)
        Next fModel
        Return fLista

    End Function


    'Inserir OrdemCronologica
    Private Function InserirOrdemCronologica(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaViewModel
        ' Every insert starts from Inserido with publication and archiving stamps cleared. A copy
        ' of a published or archived ordering therefore comes back as a draft.
        parOrdemCronologicaViewModel.Status = StatusOrdemCronologica.Inserido
        parOrdemCronologicaViewModel.CodigoUsuarioCriacao = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        parOrdemCronologicaViewModel.DataCriacao = Date.Now
        parOrdemCronologicaViewModel.CodigoUsuarioAlteracao = 0
        parOrdemCronologicaViewModel.DataAlteracao = Nothing
        parOrdemCronologicaViewModel.CodigoUsuarioPublicacao = 0
        parOrdemCronologicaViewModel.DataPublicacao = Nothing
        parOrdemCronologicaViewModel.CodigoUsuarioArquivamento = 0
        parOrdemCronologicaViewModel.DataArquivamento = Nothing
        ' A new or copied ordering is parked at 9999 until it is published.
        parOrdemCronologicaViewModel.Ordem = 9999

        Dim fModel As OrdemCronologica = AutoMapper.Mapper.Map(Of OrdemCronologicaViewModel, OrdemCronologica)(parOrdemCronologicaViewModel)

        If Not fModel.EhValido() Then TratamentoExcecoes.sugRepassaMensagemExcecao(fModel.Erros)

        Dim fResultado As OrdemCronologicaViewModel
        Dim fOrdemCronologicaCriterio As OrdemCronologicaCampoCriterioViewModel
        Dim fOrdemCronologicaOrdenacao As OrdemCronologicaCampoOrdenacaoViewModel

        fResultado = AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(ordemCronologicaDao.Adicionar(fModel, parDatabasePPA))

        'Inserir Critério
        If parOrdemCronologicaViewModel.ListaCampoCriterio IsNot Nothing Then
            fResultado.ListaCampoCriterio = parOrdemCronologicaViewModel.ListaCampoCriterio
            For Each fOrdemCronologicaCriterio In fResultado.ListaCampoCriterio
                ' Child rows are saved after the parent because they need its new Id. For a copy
                ' this also repoints the source's lists at the new ordering.
                fOrdemCronologicaCriterio.IdOrdemCronologica = fResultado.Id
                If ordemCronologicaCampoCriterioServico.Adicionar(fOrdemCronologicaCriterio, parDatabasePPA) Is Nothing Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar os campos de critério.")
            Next
        End If

        'Inserir Ordenação
        If parOrdemCronologicaViewModel.ListaCampoOrdenacao IsNot Nothing Then
            fResultado.ListaCampoOrdenacao = parOrdemCronologicaViewModel.ListaCampoOrdenacao
            For Each fOrdemCronologicaOrdenacao In fResultado.ListaCampoOrdenacao
                fOrdemCronologicaOrdenacao.IdOrdemCronologica = fResultado.Id
                If ordemCronologicaCampoOrdenacaoServico.Adicionar(fOrdemCronologicaOrdenacao, parDatabasePPA) Is Nothing Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar os campos de ordenação.")
            Next
        End If

        Return fResultado
    End Function

    ''' <summary>
    ''' Adicionar Ordem Cronológica.
    ''' </summary>
    ''' <param name="parOrdemCronologicaViewModel">Objeto ViewModel Ordem Cronológica.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de Dados do Aplicativo FM.</param>
    ''' <returns>Objeto ViewModel gravado.</returns>
    Public Function Adicionar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements _
            IOrdemCronologicaServico.Adicionar

        ' The code is generated only here. Copiar skips this step, so a copy keeps the source's
        ' code. Publishing the copy later archives whichever ordering with that code is published.
        parOrdemCronologicaViewModel.Codigo = ordemCronologicaDao.GerarCodigo(parDatabasePPA)

        Dim fResultado As OrdemCronologicaViewModel = InserirOrdemCronologica(parOrdemCronologicaViewModel, parDatabasePPA)

        ' The log goes to the movement database. When it fails, Nothing is returned even though
        ' the ordering is already saved in PPA.
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Inserido Ordem Cronológica Id:" & fResultado.Id & " - Código:" & fResultado.Codigo), parDatabaseMovto) Then Return Nothing
        Return fResultado
    End Function

    'Editar OrdemCronologica
    Private Function AlterarOrdemCronologica(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As VBLibrary.DAODatabase) As OrdemCronologicaViewModel

        Dim fModel As OrdemCronologica = AutoMapper.Mapper.Map(Of OrdemCronologicaViewModel, OrdemCronologica)(parOrdemCronologicaViewModel)

        If Not fModel.EhValido() Then TratamentoExcecoes.sugRepassaMensagemExcecao(fModel.Erros)

        Return AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(ordemCronologicaDao.Atualizar(fModel, parDatabasePPA))

    End Function

    ''' <summary>
    ''' Atualizar Ordem Cronológica.
    ''' </summary>
    ''' <param name="parOrdemCronologicaViewModel">Objeto ViewModel Ordem Cronológica.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de Dados do Aplicativo FM.</param>
    ''' <returns>Objeto ViewModel gravado.</returns>
    Public Function Atualizar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements _
        IOrdemCronologicaServico.Atualizar

        ' Any edit sends the ordering back to Inserido and clears publication and archiving. It
        ' has to be published again before it counts.
        parOrdemCronologicaViewModel.Status = StatusOrdemCronologica.Inserido
        parOrdemCronologicaViewModel.CodigoUsuarioAlteracao = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        parOrdemCronologicaViewModel.DataAlteracao = Date.Now
        parOrdemCronologicaViewModel.CodigoUsuarioPublicacao = 0
        parOrdemCronologicaViewModel.DataPublicacao = Nothing
        parOrdemCronologicaViewModel.CodigoUsuarioArquivamento = 0
        parOrdemCronologicaViewModel.DataArquivamento = Nothing

        Dim fResultado As OrdemCronologicaViewModel
        Dim fOrdemCronologicaCriterio As OrdemCronologicaCampoCriterioViewModel
        Dim fOrdemCronologicaOrdenacao As OrdemCronologicaCampoOrdenacaoViewModel

        ' The parent is saved first. All criterion and sort rows are then deleted and re-added
        ' from the lists, so a list left as Nothing leaves the ordering with none.
        fResultado = AlterarOrdemCronologica(parOrdemCronologicaViewModel, parDatabasePPA)

        'Remover Critério e Ordenação
        ordemCronologicaCampoCriterioServico.RemoverTodos(parOrdemCronologicaViewModel.Id, parDatabasePPA)
        ordemCronologicaCampoOrdenacaoServico.RemoverTodos(parOrdemCronologicaViewModel.Id, parDatabasePPA)

        'Inserir Critério
        If parOrdemCronologicaViewModel.ListaCampoCriterio IsNot Nothing Then
            fResultado.ListaCampoCriterio = parOrdemCronologicaViewModel.ListaCampoCriterio
            For Each fOrdemCronologicaCriterio In fResultado.ListaCampoCriterio
                ordemCronologicaCampoCriterioServico.Adicionar(fOrdemCronologicaCriterio, parDatabasePPA)
            Next
        End If

        'Inserir Ordenação
        If parOrdemCronologicaViewModel.ListaCampoOrdenacao IsNot Nothing Then
            fResultado.ListaCampoOrdenacao = parOrdemCronologicaViewModel.ListaCampoOrdenacao
            For Each fOrdemCronologicaOrdenacao In fResultado.ListaCampoOrdenacao
                ordemCronologicaCampoOrdenacaoServico.Adicionar(fOrdemCronologicaOrdenacao, parDatabasePPA)
            Next
        End If

        'Retorno
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Alterado Ordem Cronológica Id:" & fResultado.Id & " - Código:" & fResultado.Codigo), parDatabaseMovto) Then Return Nothing
        Return fResultado
    End Function

    ''' <summary>
    ''' Gera e Atualiza a Ordem Cronológica criando uma nova movimentação com todos os Empenhos do último dia de Publicação.
    ''' </summary>
    ''' <param name="parOrdemCronologicaViewModel">Objeto ViewModel Ordem Cronológica.</param>
    ''' <param name="parDatabaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDatabaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns></returns>
    Public Function Publicar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByVal parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements _
        IOrdemCronologicaServico.Publicar
        ' Only one ordering per UG and code is expected to be published. The currently published
        ' one is archived first, and if archiving fails nothing is published.
        Dim fOrdemCronologicaPublicada As OrdemCronologicaViewModel = ObterPublicadaPorCodigo(parOrdemCronologicaViewModel.CodigoUnidadeGestora, parOrdemCronologicaViewModel.Codigo, parDatabasePPA)

        'Arquiva a Ordem Cronológica Publicada
        If Not fOrdemCronologicaPublicada Is Nothing Then
            If Not Arquivar(fOrdemCronologicaPublicada, parDatabaseCPC, parDatabaseMovto, parDatabasePPA) Then Return False
        End If

        'Publica
        parOrdemCronologicaViewModel.Status = StatusOrdemCronologica.Publicado
        parOrdemCronologicaViewModel.CodigoUsuarioPublicacao = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        parOrdemCronologicaViewModel.DataPublicacao = Date.Now
        ' The new ordering takes the position after the highest one, so a last position of 4 gives
        ' 5. CShort raises OverflowException if the result exceeds 32767.
        parOrdemCronologicaViewModel.Ordem = CShort(ordemCronologicaDao.RetornarUltimaOrdemInserido(parDatabasePPA) + 1)
        If AlterarOrdemCronologica(parOrdemCronologicaViewModel, parDatabasePPA) Is Nothing Then Return False
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Publicado Ordem Cronológica Id:" & parOrdemCronologicaViewModel.Id & " - Código:" & parOrdemCronologicaViewModel.Codigo), parDatabaseMovto) Then Return False

        ' Movements are rebuilt only after the new status is saved, so the published list read
        ' there already includes this ordering. Validation runs only on this path.
        If Not CriarMovimentacaoOrdemCronologica(True, parDatabaseCPC, parDatabaseMovto, parDatabasePPA) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Atualiza a Ordem Cronológica com status Arquivado.
    ''' </summary>
    ''' <param name="parOrdemCronologicaViewModel">Objeto ViewModel Ordem Cronológica.</param>
    ''' <param name="parDatabaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDatabaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns></returns>
    Public Function Arquivar(ByVal parOrdemCronologicaViewModel As OrdemCronologicaViewModel, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByVal parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements _
        IOrdemCronologicaServico.Arquivar
        'Arquiva
        parOrdemCronologicaViewModel.Status = StatusOrdemCronologica.Arquivado
        parOrdemCronologicaViewModel.CodigoUsuarioArquivamento = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        parOrdemCronologicaViewModel.DataArquivamento = Date.Now
        ' 9999 is the position this class gives every ordering that is not published. Publicar
        ' replaces it with the next real position.
        parOrdemCronologicaViewModel.Ordem = 9999

        'Atualiza
        If AlterarOrdemCronologica(parOrdemCronologicaViewModel, parDatabasePPA) Is Nothing Then Return False
        If Not logSistemaServico.Adicionar(GerarViewModelLog("Arquivado Ordem Cronológica Id:" & parOrdemCronologicaViewModel.Id & " - Código:" & parOrdemCronologicaViewModel.Codigo), parDatabaseMovto) Then Return False
        ' Archiving rebuilds movements without validation, because it also runs as the first step
        ' of Publicar.
        If Not CriarMovimentacaoOrdemCronologica(False, parDatabaseCPC, parDatabaseMovto, parDatabasePPA) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Remover Ordem Cronológica.
    ''' </summary>
    ''' <param name="parId">Id.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns>True; Removido, False; Não removido.</returns>
    Public Function Remover(ByVal parId As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements _
        IOrdemCronologicaServico.Remover

        'Remover Critério e Ordenação
        ordemCronologicaCampoOrdenacaoServico.RemoverTodos(parId, parDatabasePPA)
        ' Child rows are removed before the parent row. The log entry is written only if the
        ' parent removal succeeds.
        ordemCronologicaCampoCriterioServico.RemoverTodos(parId, parDatabasePPA)

        If ordemCronologicaDao.Remover(parId, parDatabasePPA) Then
            Return logSistemaServico.Adicionar(GerarViewModelLog("Removido Ordem Cronológica Id:" & parId), parDatabaseMovto)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copiar Ordem Cronológica Inserido.
    ''' </summary>
    ''' <param name="parId">Id.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns>Objeto ViewModel gravado.</returns>
    Public Function Copiar(ByVal parId As Integer, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements _
        IOrdemCronologicaServico.Copiar
        Dim fResultado As OrdemCronologicaViewModel = Obter(parId, parDatabasePPA)

        fResultado = InserirOrdemCronologica(fResultado, parDatabasePPA)

        If Not logSistemaServico.Adicionar(GerarViewModelLog("Copiada Ordem Cronológica Id:" & parId & " para Ordem Cronológica Id:" & fResultado.Id & " - Código:" & fResultado.Codigo), parDatabaseMovto) Then Return Nothing
        Return fResultado
    End Function

    ''' <summary>
    ''' Atualiza a Ordem Cronológica.
    ''' </summary>
    ''' <param name="parId">Id.</param>
    ''' <param name="parDatabasePPA">Conexão Compartilhada com o Banco de dados do PPA.</param>
    ''' <returns></returns>
    Public Function AtualizarOrdem(ByVal parId As Integer, ByVal parOrdem As Short, ByVal parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements _
        IOrdemCronologicaServico.AtualizarOrdem
        ' The position is written directly with the current user and time. No log entry is written
        ' and no movement is rebuilt.
        Return ordemCronologicaDao.AtualizarOrdem(parId, parOrdem, UsuarioLogadoSistema.Usuario.cdUsuarioSistema, Date.Now, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Obter a Ordem Cronologica Publicada por Código.
    ''' </summary>
    ''' <param name="parListaUnidadeGestora"></param>
    ''' <param name="parCodigo"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function ObterPublicadaPorCodigo(ByVal parListaUnidadeGestora As String, ByVal parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements _
        IOrdemCronologicaServico.ObterPublicadaPorCodigo
        Dim fConsulta As OrdemCronologicaViewModel = AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(ordemCronologicaDao.ObterPublicadaPorCodigo(parListaUnidadeGestora, parCodigo, parDataBasePPA))

        If fConsulta IsNot Nothing Then
            fConsulta.ListaCampoCriterio = ordemCronologicaCampoCriterioServico.ObterTodos(fConsulta.Id, parDataBasePPA)
            fConsulta.ListaCampoOrdenacao = ordemCronologicaCampoOrdenacaoServico.ObterTodos(fConsulta.Id, parDataBasePPA)
        End If

        Return fConsulta

    End Function

    ''' <summary>
    ''' Obtém todas as Ordem Cronológicas.
    ''' </summary>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function ObterTodasPublicadas(ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of OrdemCronologicaViewModel) Implements _
        IOrdemCronologicaServico.ObterTodasPublicadas

        Dim fLista As New List(Of OrdemCronologicaViewModel)()
        Dim fViewModel As OrdemCronologicaViewModel

        For Each fModel As OrdemCronologica In ordemCronologicaDao.ObterTodasPublicadas(parDataBasePPA)
            fViewModel = AutoMapper.Mapper.Map(Of OrdemCronologica, OrdemCronologicaViewModel)(fModel)

            fViewModel.ListaCampoCriterio = ordemCronologicaCampoCriterioServico.ObterTodos(fModel.Id, parDataBasePPA)
            fViewModel.ListaCampoOrdenacao = ordemCronologicaCampoOrdenacaoServico.ObterTodos(fModel.Id, parDataBasePPA)

            fLista.Add(fViewModel)
        Next fModel
        Return fLista

    End Function

    ''' <summary>
    ''' Colsultar Ordem Cronológica.
    ''' </summary>
    ''' <param name="parDataBasePPA">Conexão com o Banco de Dados do Aplicativo FM.</param>
    ''' <returns>Objeto ViewModel Consultado</returns>
    Function Consultar(ByVal parListaUnidadeGestora As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As OrdemCronologicaViewModel Implements IOrdemCronologicaServico.Consultar

        Dim fOrdemCronologicaViewModel As OrdemCronologicaViewModel = New OrdemCronologicaViewModel()

        ' The search screen fills fOrdemCronologicaViewModel, and Nothing is returned when the
        ' screen reports no selection.
        If Not fugExecutaTelaConsulta(Of OrdemCronologicaViewModel) _
        (New ParametroPesquisaTabela(parDataBasePPA.Connect, ordemCronologicaDao.ObterSQLConsulta(parListaUnidadeGestora), "Ordem Cronológica", "ORDEM_CRONOLOGICA", "@CODIGO DESCRICAO", "Codigo Descricao", "[Código] [Descrição]", "12 50",
                       8000), fOrdemCronologicaViewModel) Then
            Return Nothing
        Else
            Return fOrdemCronologicaViewModel
        End If
    End Function

    ''' <summary>
    ''' Criar Movimentação da Ordem Cronológica.
    ''' </summary>
    ''' <param name="parExecutarValidacao">Parâmetro para executar validação</param>
    ''' <param name="parDataBaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDataBaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDataBasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns></returns>
    Function CriarMovimentacaoOrdemCronologica(ByVal parExecutarValidacao As Boolean, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IOrdemCronologicaServico.CriarMovimentacaoOrdemCronologica
        Dim fOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel) = Nothing
        ' Under PorHistorico no published list is loaded, and Nothing is passed on to the
        ' publication service.
        If ParametrosSistema.ControleOCP <> ControleOCP.PorHistorico Then
            fOrdemCronologicaPublicadas = ObterTodasPublicadas(parDataBasePPA)
        End If
        'Validação da publicação dos empenhos
        If parExecutarValidacao Then
            If Not ordemCronologicaPublicacaoServico.ValidarPublicacao(fOrdemCronologicaPublicadas, parDataBaseCPC, parDataBasePPA, parDataBaseMovto) Then Return False
        End If
        If Not ordemCronologicaPublicacaoServico.CriarMovimentacaoOrdemCronologica(fOrdemCronologicaPublicadas, parDataBaseCPC, parDataBaseMovto, parDataBasePPA) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Montar Mensagem de quebra da ordem cronológica
    ''' </summary>
    ''' <param name="parOrdemCronologica">Ordem Cronológica</param>
    ''' <param name="parAnoEmissaoPagto"></param>
    ''' <param name="parNumeroEmpenhoPagto"></param>
    ''' <param name="parCodigoUGPrimeiroEmpenho"></param>
    ''' <param name="parAnoEmissaoPrimeiroEmpenho"></param>
    ''' <param name="parNumeroPrimeiroEmpenho"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function MontarMensagemQuebraOrdemCronologica(ByVal parOrdemCronologica As OrdemCronologicaViewModel, ByVal parAnoEmissaoPagto As Short, ByVal parNumeroEmpenhoPagto As String, ByVal parCodigoUGPrimeiroEmpenho As Short, ByVal parAnoEmissaoPrimeiroEmpenho As Short, ByVal parNumeroPrimeiroEmpenho As String) As String
        Dim fMensagem As VBLibrary.AutoStringBuilder = "Atenção."
        fMensagem &= vbNewLine
        fMensagem &= String.Format("Existem exigibilidades com vencimentos anteriores ao empenho {0}/{1} ainda não pagas. ", parAnoEmissaoPagto, parNumeroEmpenhoPagto)
        fMensagem &= vbNewLine & vbNewLine
        fMensagem &= String.Format("Ordem Cronológica: {0} - {1}.", parOrdemCronologica.Codigo, parOrdemCronologica.Descricao)
        fMensagem &= vbNewLine
        ' The UG is padded to four digits, so 7 prints as 0007.
        fMensagem &= String.Format("Empenho: {0}/{1} - UG:{2:0000}.", parAnoEmissaoPrimeiroEmpenho, parNumeroPrimeiroEmpenho, parCodigoUGPrimeiroEmpenho)

        'Parametrização do controle da OCP é estrita ou flexível
        If ParametrosSistema.ControleOCP = ControleOCP.ControleFlexivelVinculacao OrElse ParametrosSistema.ControleOCP = ControleOCP.ControleFlexivel Then
            'OCP possibilita o pagamento com quebra da mesma
            fMensagem &= vbNewLine & vbNewLine
            ' The flexible modes ask for confirmation and ControleRestrito refuses. Any other mode
            ' ends the message after the empenho line.
            fMensagem &= "Confirma a quebra da Ordem Cronológica de Pagamentos?"
        ElseIf ParametrosSistema.ControleOCP = ControleOCP.ControleRestrito Then
            'Não é possível a quebra da OCP
            fMensagem &= vbNewLine & vbNewLine
            fMensagem &= "Não é possível efetuar o pagamento do documento."
        End If
        Return fMensagem
    End Function

    ''' <summary>
    ''' Retenção se existe Lista de Sequência da liquidação para determinado Pagamento de Pessoal com múltiplas Liquidações consideradas no mesmo documento 
    ''' </summary>
    ''' <param name="parRelacaoLiquidacoesMesmoPagamento">String contendo a relação de Sequências de Liquidações com distribuição por evento financeiro que fazem referência ao Empenho e Documento de Pagamento (Ex: 1011#1012#2093)</param>
    ''' <param name="parLiquidacaoEmpenho">Integer Sequência da Liquidação do Empenho</param>
    ''' <returns>Boolean; True; Pertence, False; Não pertence.</returns>
    ''' <remarks></remarks>
    Private Function LiquidacaoPertenceMesmoPagamento(ByVal parRelacaoLiquidacoesMesmoPagamento As String, ByVal parLiquidacaoEmpenho As Integer) As Boolean
        ' The match is on whole tokens after splitting on '#'. "1011#1012" contains 1012 but not
        ' 101. A null or blank list never matches.
        Return Not String.IsNullOrWhiteSpace(parRelacaoLiquidacoesMesmoPagamento) AndAlso parRelacaoLiquidacoesMesmoPagamento.Split("#"c).Contains(CStr(parLiquidacaoEmpenho))
    End Function

    ''' <summary>
    ''' Função para verificar os critérios de ordenação podem fechar a ordem cronológica
    ''' </summary>
    ''' <param name="parOrdemCronologica">Ordem Cronológica.</param>
    ''' <param name="parEmpenhoAPagarOrdemViewModel">Ordem Cronológica que contém o Empenho A Pagar</param>
    ''' <param name="parEmpenhodaFiladeOrdemCronologica">Próxima Ordem Cronológica no dia da Publicação.</param>
    ''' <returns>Boolean; True, Pode fechar ordem cronológica. False, Não fecha Ordem cronológica</returns>
    ''' <remarks>Verificação se a liquidação do empenho a pagar da ordem cronológica está na mesma data do empenho da fila de ordem cronologica</remarks>
    Private Function PossuiMesmosCriteriosdeOrdenacao(ByVal parOrdemCronologica As OrdemCronologicaViewModel, ByVal parEmpenhoAPagarOrdemViewModel As OrdemCronologicaPublicacaoViewModel, ByVal parEmpenhodaFiladeOrdemCronologica As OrdemCronologicaPublicacaoViewModel) As Boolean

        'Verifica pelos critérios de ordenação
        Dim fListaCriteriosDataAPagar As New List(Of String)
        Dim fListaCriteriosDataNoDiaDaPublicacao As New List(Of String)
        For Each fOrdemCronologicaOrdenacao As OrdemCronologicaCampoOrdenacaoViewModel In parOrdemCronologica.ListaCampoOrdenacao
            'Mapeamento dos campos de ordenação para os campos do Empenho
            Select Case fOrdemCronologicaOrdenacao.CodigoCampo
                Case enuCamposDoFiltro.DTA_APAGVENC_ORDCPAGT_OPBCA
                    ' Values are compared as their ToString text, not as typed values.
                    fListaCriteriosDataAPagar.Add(parEmpenhoAPagarOrdemViewModel.DataVencimento.ToString)
                    fListaCriteriosDataNoDiaDaPublicacao.Add(parEmpenhodaFiladeOrdemCronologica.DataVencimento.ToString)

                Case enuCamposDoFiltro.DTA_LIQ_ORDCPAGT_OPBCA
                    fListaCriteriosDataAPagar.Add(parEmpenhoAPagarOrdemViewModel.DataLiquidacao.ToString)
                    fListaCriteriosDataNoDiaDaPublicacao.Add(parEmpenhodaFiladeOrdemCronologica.DataLiquidacao.ToString)

                Case enuCamposDoFiltro.COD_TPDCTOPGT_ORDCPAGT_OPBCA
                    fListaCriteriosDataAPagar.Add(parEmpenhoAPagarOrdemViewModel.TipoDocumento.ToString)
                    fListaCriteriosDataNoDiaDaPublicacao.Add(parEmpenhodaFiladeOrdemCronologica.TipoDocumento.ToString)

                Case enuCamposDoFiltro.DTA_EMSTD_LIQ_ORDCPAGT_OPBCA
                    'Pode ser que no próximo empenho o emitente do documento não foi preenchido, assim deve-se tratar.
                    If Not String.IsNullOrWhiteSpace(parEmpenhoAPagarOrdemViewModel.DataEmisaoDocumentoLiquidacao) Then
                        fListaCriteriosDataAPagar.Add(parEmpenhoAPagarOrdemViewModel.DataEmisaoDocumentoLiquidacao.ToString)
                        fListaCriteriosDataNoDiaDaPublicacao.Add(parEmpenhodaFiladeOrdemCronologica.DataEmisaoDocumentoLiquidacao.ToString)
                    End If

                ' An unknown field code raises instead of being skipped. Skipping it would drop
                ' that field from the comparison and let entries tie on fewer fields than the
                ' ordering defines.
                Case Else
                    TratamentoExcecoes.sugRepassaMensagemExcecao($"Campo de Ordenação da Ordem Cronológica ({fOrdemCronologicaOrdenacao.CodigoCampo}) não implementado.")
            End Select
        Next

        ' The comparison is by position, so both lists must be filled in the same field order. An
        ' ordering with no sort fields gives two empty lists, and SequenceEqual then returns True,
        ' so every earlier entry counts as tied.
        Return fListaCriteriosDataAPagar.SequenceEqual(fListaCriteriosDataNoDiaDaPublicacao)
    End Function

    ''' <summary>
    ''' Fechar a Ordem Cronológica quando o próximo vencimento da fila de Empenhos e da Ordem for o mesmo do qual foi liquidado e não incluido na ordem.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Codigo da Unidade Gestora.</param>
    ''' <param name="parAnoEmissao">Número do ano de Emissão.</param>
    ''' <param name="parNumeroEmpenho">Texto com o número do Empenho no Sistema Integrado de Administração Financeira.</param>
    ''' <param name="parOrdemCronologicaEmpenho">Número da Ordem Cronológica que foi pago ou deve ser verificado.</param>
    ''' <param name="parNumeroSequenciaLiquidacao">Nẃumero Inteiro sequêncial da Liquidação.</param>
    ''' <param name="parRelacaoLiquidacoesMesmoPagamento">Lista de Sequência da liquidação para determinado Pagamento PF com múltiplas Liquidações no mesmo documento (Ex: 1011#1012#2093).</param>
    ''' <param name="parDatabaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDatabaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <param name="parMensagem"></param>
    ''' <returns>Boolean, True; Empenho pode ser pago. False; Pela observação na ordem cronológica, não pode ser pago.</returns>
    ''' <remarks></remarks>
    Private Function ValidarQuebraOrdemPagamentoEmpenho(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parOrdemCronologicaEmpenho As OrdemCronologicaPublicacaoViewModel, ByVal parNumeroSequenciaLiquidacao As Integer, ByVal parRelacaoLiquidacoesMesmoPagamento As String, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByRef parMensagem As String) As Boolean
        ' The number of liquidation sequences settled by this payment is the count of '#'
        ' separators plus one. For "1011#1012#2093" that is 2 + 1 = 3, and an empty string still
        ' gives 1. It is computed before the null check below, so it runs even when the empenho is
        ' not in any ordering.
        Dim fQtdSequencialLiquidacoesPagas As Short = CShort((Aggregate item As Char In parRelacaoLiquidacoesMesmoPagamento Into Count(CStr(item) = "#")) + 1)
        ' An empenho that is not published in any ordering has no queue position, so paying it can
        ' never skip an older one.
        If parOrdemCronologicaEmpenho Is Nothing Then Return True
        Dim fOrdemCronologicaEmpenhoAPagar As OrdemCronologicaViewModel = ObterPublicadaPorCodigo(parOrdemCronologicaEmpenho.CodigoUnidadeGestoraOrdemCronologica, parOrdemCronologicaEmpenho.Codigo, parDatabasePPA)

        'Obtém o empenho que foi lido publicado na ordem cronológica
        Dim fEmpenhoAPagarOrdemCronologica As OrdemCronologicaPublicacaoViewModel = ordemCronologicaPublicacaoServico.ObterEmpenhoPorOrdemCronologica(fOrdemCronologicaEmpenhoAPagar, parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, parDatabaseCPC, parDatabaseMovto, parDatabasePPA)

        'Obtém todos os Empenhos relacionados na publicação da ordem cronológica
        Dim fListaEmpenhoOrdemCronologica As List(Of OrdemCronologicaPublicacaoViewModel) = ordemCronologicaPublicacaoServico.ObterEmpenhosPorOrdemCronologica(fOrdemCronologicaEmpenhoAPagar, fQtdSequencialLiquidacoesPagas, parDatabaseCPC, parDatabaseMovto, parDatabasePPA)

        ' An empty list is refused as well as Nothing. If the message call returns, the payment is
        ' not allowed.
        If fListaEmpenhoOrdemCronologica Is Nothing OrElse fListaEmpenhoOrdemCronologica?.Count = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Não foi possível obter a lista de empenhos da ordem cronológica {fOrdemCronologicaEmpenhoAPagar.Codigo}")
            Return False
        End If

        ' The scan relies on the list being in queue order. Every entry met before the payment's
        ' own entry is an older pending liquidation, so reaching the payment's own entry means
        ' nothing ahead of it blocks payment.
        For Each fEmpenhodaFiladeOrdemCronologica In fListaEmpenhoOrdemCronologica
            ' An entry is identified by UG, year, empenho number and liquidation sequence
            ' together. Another liquidation of the same empenho is a separate entry and can block
            ' this one.
            If fEmpenhodaFiladeOrdemCronologica.CodigoUnidadeGestora = parCodigoUnidadeGestora AndAlso fEmpenhodaFiladeOrdemCronologica.AnoEmissao = parAnoEmissao AndAlso fEmpenhodaFiladeOrdemCronologica.NumeroEmpenho = parNumeroEmpenho AndAlso fEmpenhodaFiladeOrdemCronologica.NumeroSequenciaLiquidacao = parNumeroSequenciaLiquidacao Then
                'Encerrada a verificação somente do empenho a pagar e não foi encontrado empenho que impeça o pagamento com quebra da ordem
                Return True
            Else
                'Verifica se os critérios de ordenação podem fechar a ordem cronológica
                If PossuiMesmosCriteriosdeOrdenacao(fOrdemCronologicaEmpenhoAPagar, fEmpenhoAPagarOrdemCronologica, fEmpenhodaFiladeOrdemCronologica) OrElse LiquidacaoPertenceMesmoPagamento(parRelacaoLiquidacoesMesmoPagamento, fEmpenhodaFiladeOrdemCronologica.NumeroSequenciaLiquidacao) Then
                    ' An earlier entry does not block the payment in two cases. The first is when
                    ' it ties with the entry being paid on every sort field of the ordering. The
                    ' second is when its sequence is one of those settled by the same payment
                    ' document.
                    Continue For
                Else
                    'Mensagem de Quebra da ordem cronológica
                    parMensagem = MontarMensagemQuebraOrdemCronologica(fOrdemCronologicaEmpenhoAPagar, parAnoEmissao, parNumeroEmpenho, fEmpenhodaFiladeOrdemCronologica.CodigoUnidadeGestora, fEmpenhodaFiladeOrdemCronologica.AnoEmissao, fEmpenhodaFiladeOrdemCronologica.NumeroEmpenho)
                    ' The first blocking entry ends the scan. The message names that entry, and
                    ' the text added at its end depends on ControleOCP.
                    Return False
                End If
            End If
        Next

        'Maiores detalhes vide História: 48886 [FM] [Web] FM - Quebra na ordem cronológica
        Return True
    End Function

    ''' <summary>
    ''' Verificar a pendência da Ordem Cronológica de Pagamento.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Codigo da Unidade Gestora.</param>
    ''' <param name="parAnoEmissao">Número do ano de Emissão.</param>
    ''' <param name="parNumeroEmpenho">Texto com o número do Empenho no Sistema Integrado de Administração Financeira.</param>
    ''' <param name="parNumeroSequenciaLiquidacao">Número Inteiro sequêncial da Liquidação.</param>
    ''' <param name="parRelacaoLiquidacoesMesmoPagamento">Lista de Sequência da liquidação para determinado Pagamento PF com múltiplas Liquidações no mesmo documento (Ex: 1011#1012#2093).</param>
    ''' <param name="parDatabaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDatabaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDatabasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <param name="parMensagem">Retorna a mensagem de erro ao verificar a quebra da ordem de pagamento</param>
    ''' <returns>Boolean, True; Empenho Liquidado pode ser pago. False; Possui pendência da ordem cronológica e devem ser pagos os anteriores a este.</returns>
    ''' <remarks></remarks>
    Public Function VerificarQuebraOrdemPagamento(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer, ByVal parRelacaoLiquidacoesMesmoPagamento As String, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByRef parMensagem As String) As Boolean Implements _
        IOrdemCronologicaServico.VerificarQuebraOrdemPagamento
        ' Under PorHistorico no ordering is read and every payment is allowed.
        If ParametrosSistema.ControleOCP = ControleOCP.PorHistorico Then Return True
        ' This cast works only while ObterTodasPublicadas builds and returns a List.
        Dim fListaOrdemCronologicas As List(Of OrdemCronologicaViewModel) = CType(ObterTodasPublicadas(parDatabasePPA), List(Of OrdemCronologicaViewModel))
        Dim fEmpenhoAPagarOrdemViewModel = ordemCronologicaPublicacaoServico.ObterPublicacaoEmpenho(fListaOrdemCronologicas, parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parDatabaseCPC, parDatabaseMovto, parDatabasePPA)
        'Valida a quebra da ordem para o documento
        If Not ValidarQuebraOrdemPagamentoEmpenho(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, fEmpenhoAPagarOrdemViewModel, parNumeroSequenciaLiquidacao, parRelacaoLiquidacoesMesmoPagamento, parDatabaseCPC, parDatabaseMovto, parDatabasePPA, parMensagem) Then
            'A quebra não é permitida.
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    '''  Validar a publicação de empenhos da Ordem Cronológica
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora"></param>
    ''' <param name="parAnoEmissao"></param>
    ''' <param name="parNumeroEmpenho"></param>
    ''' <param name="parDataBaseCPC">Conexão Compartilhada com o Banco de dados da Contabilidade.</param>
    ''' <param name="parDataBaseMovto">Conexão com o Banco de dados do Movimento do Aplicativo FM.</param>
    ''' <param name="parDataBasePPA">Conexão com o Banco de dados do Aplicativo FM.</param>
    ''' <returns></returns>
    Public Function ValidarPublicacaoEmpenho(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parDataBaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements _
        IOrdemCronologicaServico.ValidarPublicacaoEmpenho
        ' Under PorHistorico publication of empenhos is not validated.
        If ParametrosSistema.ControleOCP = ControleOCP.PorHistorico Then Return True

        If Not ordemCronologicaPublicacaoServico.ValidarPublicacaoEmpenho(ObterTodasPublicadas(parDataBasePPA), parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parDataBaseCPC, parDataBaseMovto, parDataBasePPA) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Verificar Parâmetros e Indica se o Sistema Utiliza Ordem Cronológica.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function UtilizaOrdemCronologica() As Boolean
        ' This is the same condition that makes VerificarQuebraOrdemPagamento and
        ' ValidarPublicacaoEmpenho return True without checking anything.
        Return ParametrosSistema.ControleOCP <> ControleOCP.PorHistorico
    End Function

End Class
