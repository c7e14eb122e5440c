' Application service for liquidation documents. It maps view models to domain objects with
' AutoMapper, passes them to a DAO taken from a shared factory, and writes each add, update and
' removal to the system log on the same movement database. Adicionar, Atualizar and Excluir first
' run IncluirTipoAtividadeFornecedor, whose flags decide through EhDocumentoDoReinf whether the
' Reinf transmission history must be checked, and on removal deleted, before the DAO call. The
' DAO, factory and log service are Shared, so every instance uses whichever provider the last
' constructor set. Consultar and ConsultarDadosValor open a lookup screen laid out per state by
' FormatarTela, and a group of functions computes maximum retention and contribution values as a
' percentage of a base plus a one-cent margin.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary

Public Class DocumentoLiquidacaoServico
    Implements IDocumentoLiquidacaoServico

#Region "Dispose "
    ''' <summary>
    ''' Ignores the disposing flag and disposes the Shared DAO through its IDisposable interface;
    ''' because the DAO is Shared, this reaches every instance of the service, not just this one.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        DirectCast(DocumentoLiquidacaoDAO, IDisposable).Dispose()
    End Sub

    ''' <summary>
    ''' Entry point of the dispose pattern: runs the cleanup, then tells the garbage collector that
    ''' no finalizer call is needed for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Declarações"

    ''' <summary>
    ''' Shared log service that every constructor call replaces, so the most recently created
    ''' instance decides which provider all instances log through.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    ''' <summary>
    ''' Shared initializers run in textual order, so this default must stay above the factory and
    ''' DAO fields, which read it.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Taken from the factory once, at type initialization; the mock branch of the constructor
    ''' reassigns it for every instance at once.
    ''' </summary>
    Private Shared DocumentoLiquidacaoDAO As IDocumentoLiquidacaoDAO = factory.DocumentoLiquidacaoDAO

    ''' <summary>
    ''' One-cent margin added to each maximum computed by the ObterValorMaximo functions; e.g. 5% of
    ''' 200 is 10, and the returned maximum is 10.01.
    ''' </summary>
    Private Const locAjusteValor As Decimal = 0.01D

#End Region
    ''' <summary>
    ''' Passing True switches to the provider named by the DataProviderMock setting instead of
    ''' ado.net. It also installs a fixed test user, so that logging, which reads
    ''' UsuarioLogadoSistema.Usuario, has a user code.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste",
                .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
            ' Reads the config file of the executing assembly itself, not of the host process; a
            ' missing DataProviderMock key makes Settings(...) return Nothing, and reading .Value
            ' then throws.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            DocumentoLiquidacaoDAO = factory.DocumentoLiquidacaoDAO
        End If
        ' Registers the mappings that every Map call below depends on; this runs again on each
        ' construction.
        AutoMapperConfig.InicializarDocumentoLiquidacao()
        ' Recreated on each construction with the same mock flag, replacing the Shared log service
        ' used by all instances.
        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    'Gera o objeto de log
    Private Function GerarViewModelLog(ByVal parTarefa As String) As LogSistemaViewModel
        ' Stamps the entry with the entry-system code, the creation UG, the logged user's code and
        ' today's date with no time part, under a fixed module name; it needs
        ' UsuarioLogadoSistema.Usuario to be set.
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                       ParametrosSistema.UGCriacao, UsuarioLogadoSistema.Usuario.cdUsuario, Date.Today, "Documento de Liquidação", parTarefa)
    End Function

    ''' <summary>
    ''' Insert flow: set the supplier-activity flags, validate, map, insert through the DAO, write
    ''' the log, then map back the same domain object the DAO received, so the result shows whatever
    ''' state the insert left in it.
    ''' </summary>
    Public Function Adicionar(ByVal parDocumentoLiquidacaoViewModel As DocumentoLiquidacaoViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.Adicionar

        ' Fills the two activity flags on the view model from the supplier of the document's
        ' movement, before validation and mapping, so the flags reach the domain object.
        IncluirTipoAtividadeFornecedor(parDataBaseMovto, parDataBasePPA, parDocumentoLiquidacaoViewModel)

        ' Validation errors go to TratamentoExcecoes with the view model's own error list before
        ' anything is written.
        If Not parDocumentoLiquidacaoViewModel.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parDocumentoLiquidacaoViewModel.Erros)
        End If

        Dim locDocumentoLiquidacao As DocumentoLiquidacao = AutoMapper.Mapper.Map(Of DocumentoLiquidacaoViewModel, DocumentoLiquidacao)(parDocumentoLiquidacaoViewModel)

        ' A False result from the DAO is reported through TratamentoExcecoes; logging comes only
        ' after the insert step.
        If Not DocumentoLiquidacaoDAO.Adicionar(locDocumentoLiquidacao, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o Documento de Liquidação.")
        End If

        Dim locTextoDadosJSON As String
        ' The format 00000000 zero-pads a numeric empenho number to eight digits, e.g. 123 becomes
        ' 00000123. The text is a plain description for the log, whatever the variable name says.
        locTextoDadosJSON = String.Format("Documento: {0} Empenho Nº: {1:00000000}", parDocumentoLiquidacaoViewModel.nrDocumento,
                                            parDocumentoLiquidacaoViewModel.nrEmpenho)

        ' The log is written on the movement database passed in, the same connection used for the
        ' insert.
        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Inserido Documento Liquidação : {0}", locTextoDadosJSON)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Documento de Liquidação.")
        End If

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(locDocumentoLiquidacao)

    End Function

    ''' <summary>
    ''' Update flow: same steps as Adicionar, with a Reinf permission check between the flag refresh
    ''' and validation.
    ''' </summary>
    Public Function Atualizar(ByVal parDocumentoLiquidacaoViewModel As DocumentoLiquidacaoViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.Atualizar

        IncluirTipoAtividadeFornecedor(parDataBaseMovto, parDataBasePPA, parDocumentoLiquidacaoViewModel)

        ' Uses the flags set just above, so these two steps must stay in this order. A document is
        ' Reinf-related when it has a service invoice ID above zero or either activity flag is
        ' set.
        If EhDocumentoDoReinf(parDocumentoLiquidacaoViewModel) Then
            ' A document with transmission history is checked against the competence month of its
            ' dtLiquidacao; when the check returns False, the method returns Nothing without
            ' updating or logging.
            If Not EhPermitidoAlterar(parDocumentoLiquidacaoViewModel, parDataBasePPA) Then
                 Return Nothing
            End If
        End If

        If Not parDocumentoLiquidacaoViewModel.EhValido Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(parDocumentoLiquidacaoViewModel.Erros)
        End If

        Dim locDocumentoLiquidacao As DocumentoLiquidacao = AutoMapper.Mapper.Map(Of DocumentoLiquidacaoViewModel, DocumentoLiquidacao)(parDocumentoLiquidacaoViewModel)

        ' The update goes to the movement database only; the PPA database is used solely for the
        ' flag lookup and the Reinf check.
        If Not DocumentoLiquidacaoDAO.Atualizar(locDocumentoLiquidacao, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Documento de Liquidação.")
        End If

        Dim locTextoDadosJSON As String
        locTextoDadosJSON = String.Format("Documento: {0} Empenho Nº: {1:00000000}", parDocumentoLiquidacaoViewModel.nrDocumento,
                                             parDocumentoLiquidacaoViewModel.nrEmpenho)

        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Atualizado Documento Liquidação : {0}", locTextoDadosJSON)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Documento de Liquidação.")
        End If

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(locDocumentoLiquidacao)

    End Function

    ''' <summary>
    ''' The document is located by UG, year, empenho, subempenho, estorno and liquidation numbers;
    ''' the DAO's Boolean is returned unchanged, with no log entry.
    ''' </summary>
    Public Function AtualizarResponsavel(parCdResponsavel As Double, parCdUg As Integer, parDtAnoEmissao As Integer, parNrempenho As String, parNrSubEmpenho As Integer, parNrEstorno As Integer, parNrLiquidacao As Integer, parDatabaseMvto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.AtualizarResponsavel
        Return DocumentoLiquidacaoDAO.AtualizarResponsavel(parCdResponsavel, parCdUg, parDtAnoEmissao, parNrempenho, parNrSubEmpenho, parNrEstorno, parNrLiquidacao, parDatabaseMvto)
    End Function

    ''' <summary>
    ''' A read: the DAO result is mapped to a view model, with no validation or logging.
    ''' </summary>
    Public Function ObterPorID(parCdUG As Integer, parIdDocto As Double, parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ObterPorID
        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.ObterPorID(parCdUG, parIdDocto, parDatabaseMovto))
    End Function

    ''' <summary>
    ''' Checks against the PPA database passed in, while most lookups in this class use the movement
    ''' database.
    ''' </summary>
    Public Function Existe(parDocumentoLiquidacao As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.Existe
        Return DocumentoLiquidacaoDAO.Existe(parDocumentoLiquidacao, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Fills the lookup-screen layout through ByRef outputs: title, shown fields, column headers,
    ''' column widths (one number per header), the fields returned to the caller, and the window
    ''' width. The layout is chosen by ParametrosSistema.UFPrefeitura.
    ''' </summary>
    Private Sub FormatarTela(parOperacaoLiquidacao As TipoOperacaoLiquidacao, parTipoLiquidacao As TipoLiquidacaoEnum, parRestosAnosAnt As Boolean, parComplementoTitulo As String, ByRef parTituloConsulta As String, ByRef parCampo As String, ByRef parNomeColunas As String, ByRef parTamanhoColunas As String, ByRef parRetorno As String, ByRef parLargura As Integer)
        ' The UF is compared as an exact string, so a lower-case value falls to Case Else.
        Select Case ParametrosSistema.UFPrefeitura
            Case "RO"
                ' For RO, an operation other than Liquidacao or Estorno leaves the title as
                ' received; the callers here pass an empty string.
                If parOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao Then
                    parTituloConsulta = "Documentos de Liquidações"
                ElseIf parOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno Then
                    parTituloConsulta = "Estorno de Liquidações"
                End If
                ' Example: RO with Estorno and LiquidacaoRestos gives the title Estorno de
                ' Liquidações de Restos.
                If parTipoLiquidacao = TipoLiquidacaoEnum.LiquidacaoRestos Then
                    parTituloConsulta += " de Restos"
                End If
                parCampo = "@tpDocumento nrDocumento nrModeloNF vlDocumento dtEmissaoDocto"
                parNomeColunas = "[Tipo] [Número] [ModeloNF] [Valor] [Emissão]"
                ' Five widths for the five headers above; each layout keeps these two counts
                ' equal, so add a width whenever a column is added.
                parTamanhoColunas = "5 14 15 18 10"
                parRetorno = "tpDocumento nrDocumento nrModeloNF vlDocumento dtEmissaoDocto nrAutorizacaoNF ID"
                parLargura = 9000
            Case "PA"
                ' PA treats every operation other than Liquidacao as an estorno and ignores
                ' parRestosAnosAnt and parComplementoTitulo.
                If parOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao Then
                    parTituloConsulta = "Documento de Liquidação"
                Else
                    parTituloConsulta = "Estorno de Liquidação"
                End If
                parCampo = "@tpDocumento nrDocumento nrSerie vlDocumento"
                parNomeColunas = "[Tipo] [Número] [Série] [Valor]"
                parTamanhoColunas = "5 14 6 18"
                parRetorno = "ID tpDocumento nrSerie nrDocumento vlDocumento dtEmissaoDocto cdPessoaResponsavel"
                ' The returned field list is built in two pieces; the leading space in this piece
                ' keeps the names separated.
                parRetorno += " nmPessoa vlICMSDestacado vlICMSRetido nrSerieSeloSEFA nrSeloSEFA cdCST ID_ARQUIVO_ANEXADO"
                parLargura = 9000
            Case "PR"
                ' Restos of previous years takes precedence: when parRestosAnosAnt is True, the
                ' fixed title is used and parComplementoTitulo is dropped.
                If Not parRestosAnosAnt AndAlso parOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao Then
                    parTituloConsulta = "Documentos de Liquidações" & parComplementoTitulo
                ElseIf Not parRestosAnosAnt AndAlso parOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno Then
                    parTituloConsulta = "Estorno de Liquidações" & parComplementoTitulo
                ElseIf parRestosAnosAnt Then
                    parTituloConsulta = "Documentos de Liquidações de Restos - Anos Anteriores"
                End If
                parCampo = "@tpDocumento nrDocumento nrSerie vlDocumento dtEmissaoDocto idEstorno"
                parNomeColunas = "[Tipo] [Número] [Série] [Valor] [Emissao] [Estorno]"
                parTamanhoColunas = "5 25 6 18 10 7"
                parRetorno = "ID tpDocumento nrDocumento nrSerie dsSerie vlDocumento dtEmissaoDocto qtCombustivel"
                parRetorno += " qtPneus cdTipoObjeto nrNotaFiscalEletronica nrAIDF dtVencimento cdPessoaResponsavel"
                ' dtMovimento is returned for every liquidation type except LiquidacaoSubempenho.
                If parTipoLiquidacao <> TipoLiquidacaoEnum.LiquidacaoSubempenho Then
                    parRetorno += " dtMovimento"
                End If
                parRetorno += " ID_ARQUIVO_ANEXADO idEstorno"
                parLargura = 9000
            ' Any other UF gets the PR layout, except that the series column is dsSerie with width
            ' 10 instead of nrSerie with width 6, and nrSerie is not returned.
            Case Else
                If Not parRestosAnosAnt AndAlso parOperacaoLiquidacao = TipoOperacaoLiquidacao.Liquidacao Then
                    parTituloConsulta = "Documentos de Liquidações" & parComplementoTitulo
                ElseIf Not parRestosAnosAnt AndAlso parOperacaoLiquidacao = TipoOperacaoLiquidacao.Estorno Then
                    parTituloConsulta = "Estorno de Liquidações" & parComplementoTitulo
                ElseIf parRestosAnosAnt Then
                    parTituloConsulta = "Documentos de Liquidações de Restos - Anos Anteriores"
                End If
                parCampo = "@tpDocumento nrDocumento dsSerie vlDocumento dtEmissaoDocto idEstorno"
                parNomeColunas = "[Tipo] [Número] [Série] [Valor] [Emissao] [Estorno]"
                parTamanhoColunas = "5 25 10 18 10 7"
                parRetorno = "ID tpDocumento nrDocumento dsSerie vlDocumento dtEmissaoDocto qtCombustivel qtPneus"
                parRetorno += " cdTipoObjeto nrNotaFiscalEletronica nrAIDF dtVencimento cdPessoaResponsavel"
                If parTipoLiquidacao <> TipoLiquidacaoEnum.LiquidacaoSubempenho Then
                    parRetorno += " dtMovimento"
                End If
                parRetorno += " ID_ARQUIVO_ANEXADO idEstorno"
                parLargura = 9000
        End Select
    End Sub


    ''' <summary>
    ''' Returns SQL text built by the DAO, not data; ConsultarDadosValor feeds the same builder into
    ''' the lookup screen.
    ''' </summary>
    Public Function ObterSQLDadosValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer) As String Implements IDocumentoLiquidacaoServico.ObterSQLDadosValor
        Return DocumentoLiquidacaoDAO.ObterSQLDadosValor(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao)
    End Function

    ''' <summary>
    ''' Opens the lookup screen over the SQL from ObterSQLConsulta and returns the row the user
    ''' picks, filled into a new view model; returns Nothing when fugExecutaTelaConsulta returns
    ''' False.
    ''' </summary>
    Public Function Consultar(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao, parTipoLiquidacao As TipoLiquidacaoEnum, parNrLiquidacao As Integer, parNrEstorno As Integer, parBancoDados As String, parRestosAnosAnt As Boolean, parComplementoTitulo As String, parExisteDoctoAjuste As Boolean, parEstornoLiqPrestacao As Boolean, parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.Consultar

        Dim locdadosLiquidacao As New DocumentoLiquidacaoViewModel

        Dim locTituloConsulta As String = ""
        Dim locCampos As String = ""
        Dim locRetorno As String = ""
        Dim locNomeColunas As String = ""
        Dim locTamanhoColunas As String = ""
        Dim locLargura As Integer

        ' Computed from the configured UF and passed to the SQL builder, whose other parameters
        ' carry no UF.
        Dim locEhUf_PA_RO = EhUf_PA_RO(ParametrosSistema.UFPrefeitura)

        ' Must run before the parameters are built, because they carry the layout strings that
        ' FormatarTela fills in.
        FormatarTela(parOperacaoLiquidacao, parTipoLiquidacao, parRestosAnosAnt, parComplementoTitulo, locTituloConsulta, locCampos, locNomeColunas, locTamanhoColunas, locRetorno, locLargura)

        ' The SQL, the table name DOCUMENTO_LIQUIDACAO and the layout go together in one
        ' ParametroPesquisaTabela; the selected record is written into locdadosLiquidacao.
        If Not PesquisaTabela.fugExecutaTelaConsulta(Of DocumentoLiquidacaoViewModel)(
                    New ParametroPesquisaTabela(parDatabaseMovto.Connect, DocumentoLiquidacaoDAO.ObterSQLConsulta(parCdUg, parDtAnoEmissao,
            parNrEmpenho, parNrSubEmpenho, parOperacaoLiquidacao, parTipoLiquidacao, parNrLiquidacao, parNrEstorno, parBancoDados, locEhUf_PA_RO, parExisteDoctoAjuste, parEstornoLiqPrestacao,
            parDatabaseMovto),
                      locTituloConsulta, "DOCUMENTO_LIQUIDACAO", locCampos, locRetorno,
                      locNomeColunas, locTamanhoColunas, locLargura), locdadosLiquidacao) Then

            Return Nothing

        End If

        Return locdadosLiquidacao

    End Function

    ''' <summary>
    ''' Same screen flow as Consultar, but over the SQL from ObterSQLDadosValor, and without the UF
    ''' flag, the estorno filters or the adjustment flags.
    ''' </summary>
    Public Function ConsultarDadosValor(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao, parTipoLiquidacao As TipoLiquidacaoEnum, parNrliquidacao As String, parRestosAnosAnt As Boolean, parComplementoTitulo As String, parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ConsultarDadosValor
        Dim locdadosLiquidacao As New DocumentoLiquidacaoViewModel

        Dim locTituloConsulta As String = ""
        Dim locCampos As String = ""
        Dim locRetorno As String = ""
        Dim locNomeColunas As String = ""
        Dim locTamanhoColunas As String = ""
        Dim locLargura As Integer

        FormatarTela(parOperacaoLiquidacao, parTipoLiquidacao, parRestosAnosAnt, parComplementoTitulo, locTituloConsulta, locCampos, locNomeColunas, locTamanhoColunas, locRetorno, locLargura)

        If Not PesquisaTabela.fugExecutaTelaConsulta(Of DocumentoLiquidacaoViewModel)(
                    New ParametroPesquisaTabela(parDatabaseMovto.Connect, DocumentoLiquidacaoDAO.ObterSQLDadosValor(parCdUg, parDtAnoEmissao,
            parNrEmpenho, CInt(parNrSubEmpenho), CInt(parNrliquidacao)),
                      locTituloConsulta, "DOCUMENTO_LIQUIDACAO", locCampos, locRetorno,
                      locNomeColunas, locTamanhoColunas, locLargura), locdadosLiquidacao) Then

            Return Nothing

        End If

        Return locdadosLiquidacao

    End Function

    ''' <summary>
    ''' Verifica se existe Nota Fiscal com a mesma numeração vinculada a um fornecedor, série e data de emissão e/ou vencimento.
    ''' </summary>
    ''' <param name="parPrefixoSQL">Prefixo da Tabela do Documento de Liquidação</param>
    ''' <param name="parExercicio">Exercício do SIAFI</param>
    ''' <param name="parDataBaseMovto">Conexão com o Banco de Dados</param>
    ''' <param name="parCdFornecedor">Código do Fornecedor</param>
    ''' <param name="parNrDocto">Número da Nota Fiscal</param>
    ''' <param name="parDsSerie">Série da Nota Fiscal</param>
    ''' <param name="parDtEmissao">Data de Emissão da Nota Fiscal</param>
    ''' <param name="parDtVencto">Data de Vencimento da Nota Fiscal</param>
    ''' <returns>Retorna a lista de documentos encontrados.</returns>
    Public Function ExisteNFsMesmaNumeracao(parPrefixoSQL As String, parExercicio As Integer, parDataBaseMovto As DAODatabase, parCdFornecedor As Integer, parNrDocto As String, parDsSerie As String, parDtEmissao As DateTime, parDtVencto As DateTime) As List(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ExisteNFsMesmaNumeracao
        ' Each domain record from the DAO is mapped into this new list; when the DAO finds
        ' nothing, the caller gets an empty list.
        Dim locListaDocumentoLiquidacao As New List(Of DocumentoLiquidacaoViewModel)
        Dim locListaDominio As List(Of DocumentoLiquidacao)

        locListaDominio = DocumentoLiquidacaoDAO.ExisteNFsMesmaNumeracao(parPrefixoSQL, parExercicio, parDataBaseMovto, parCdFornecedor, parNrDocto, parDsSerie, parDtEmissao, parDtVencto)

        For Each locDocumentoLiquidacao As DocumentoLiquidacao In locListaDominio
            locListaDocumentoLiquidacao.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(locDocumentoLiquidacao))

        Next locDocumentoLiquidacao

        Return locListaDocumentoLiquidacao
    End Function

    ''' <summary>
    ''' Removal flow: refresh the activity flags; for Reinf-related documents, check the
    ''' transmission history and delete it before the document itself; then log. Returns False only
    ''' when the Reinf check or the history removal says no.
    ''' </summary>
    Public Function Excluir(parDocumento As DocumentoLiquidacaoViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.Excluir

        IncluirTipoAtividadeFornecedor(parDataBaseMovto, parDataBasePPA, parDocumento)

        ' Reads the flags set one line above.
        If EhDocumentoDoReinf(parDocumento) Then
            Dim locListaHistorico As List(Of TransmissaoEFDReinfViewModel) = ObterListaHistoricoDocumento(parDocumento, parDataBasePPA)
            ' EhPermitidoExcluir reports a refusal through TratamentoExcecoes when the last
            ' successful send is newer than the last successful exclusion.
            If Not EhPermitidoExcluir(locListaHistorico) Then
                Return False
            End If

            ' History entries are removed one at a time before the document; at the first entry
            ' whose removal fails, the method returns False and the document is left in place.
            If Not RemoverHistoricoTransmissaoReinf(locListaHistorico, parDataBasePPA, parDataBaseMovto) Then
                Return False
            End If
        End If

        If Not DocumentoLiquidacaoDAO.Excluir(parDocumento.ID, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o Documento de Liquidação.")
        End If

        Dim locTextoDadosJSON As AutoStringBuilder
        ' Log text is built in three formatted pieces joined with &; e.g. ID 42, empenho 123 and
        ' sequence 2 give Id: 42, Emp.: 123/ followed by the issue year, then , Liq.: 2.
        locTextoDadosJSON = String.Format("Id: {0}, ", parDocumento.ID)
        locTextoDadosJSON = locTextoDadosJSON & String.Format("Emp.: {0}/{1}, ", parDocumento.nrEmpenho, parDocumento.dtAnoEmissao)
        locTextoDadosJSON = locTextoDadosJSON & String.Format("Liq.: {0}.", parDocumento.nrSequencia)

        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Removido Documento Liquidação : {0}", locTextoDadosJSON)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do Documento de Liquidação.")
        End If

        ' Reached after the DAO removal and the log entry; failures in those steps go through
        ' TratamentoExcecoes, not through this return value.
        Return True

    End Function

    ''' <summary>
    ''' Locates one document by the full empenho key plus document type, number, model, series,
    ''' estorno and system sequence; all the filtering happens in the DAO.
    ''' </summary>
    Public Function Obter(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parTipoDocumento As Integer, parNrDocumento As String, parModeloNF As String, parNrSerie As String, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum, parIdNotaFiscalServico As Integer, parTipoSerie As String, parDsSerie As String, parNrSequenciaSistema As Integer) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.Obter

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.Obter(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao, parTipoDocumento, parNrDocumento, parModeloNF, parNrSerie, parNrEstorno, parDataBaseMovto, parTipoLiquidacao, parIdNotaFiscalServico, parTipoSerie, parDsSerie, parNrSequenciaSistema))

    End Function

    ''' <summary>
    ''' Returns the DAO's Double directly; no rounding or margin is applied here, unlike the
    ''' ObterValorMaximo functions.
    ''' </summary>
    Public Function ObterValorComprovado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parCriterioCboEstorno As Integer, parNrSequenciaSistema As Double, parTipoDocto As Integer, parNrdocto As String, parIdEstorno As Integer, parExisteDoctoAjuste As Boolean) As Double Implements IDocumentoLiquidacaoServico.ObterValorComprovado

        Return DocumentoLiquidacaoDAO.ObterValorComprovado(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao, parNrEstorno, parDataBaseMovto, parCriterioCboEstorno, parNrSequenciaSistema, parTipoDocto, parNrdocto, parIdEstorno, parExisteDoctoAjuste)

    End Function

    ''' <summary>
    ''' The sum of values for the liquidation key comes back mapped into a single view model.
    ''' </summary>
    Public Function ObterDadosSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ObterDadosSomaValor

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.ObterDadosSomaValor(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao, parDataBaseMovto))

    End Function

    ''' <summary>
    ''' The estorno combo value and the liquidation and estorno numbers are passed to the DAO as
    ''' given, with the numbers as Double.
    ''' </summary>
    Public Function ObterDadosTCE(paCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubempenho As Integer, parCboEstorno As Integer, parNrLiquidacao As Double, parNrEstorno As Double, parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ObterDadosTCE
        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.ObterDadosTCE(paCdUg, parDtAnoEmissao, parNrEmpenho, parNrSubempenho, parCboEstorno, parNrLiquidacao, parNrEstorno, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' The liquidation type is passed on so the DAO can pick the record to annul for that kind of
    ''' liquidation.
    ''' </summary>
    Public Function ObterParaAnulacao(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ObterParaAnulacao

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.ObterParaAnulacao(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao, parDataBaseMovto, parTipoLiquidacao))

    End Function

    ''' <summary>
    ''' Finds the document linked to a service invoice ID, the same ID that EhDocumentoDoReinf
    ''' tests.
    ''' </summary>
    Public Function ObterPorNotaFiscalServico(parNotaId As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel Implements IDocumentoLiquidacaoServico.ObterPorNotaFiscalServico

        Return AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(DocumentoLiquidacaoDAO.ObterPorNotaFiscalServico(parNotaId, parDataBaseMovto))

    End Function

    ''' <summary>
    ''' The sum for one document key is returned as a Double straight from the DAO.
    ''' </summary>
    Public Function ObterSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoDocto As Integer, parNrdocto As String, parSerie As String) As Double Implements IDocumentoLiquidacaoServico.ObterSomaValor

        Return DocumentoLiquidacaoDAO.ObterSomaValor(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNrLiquidacao, parNrEstorno, parDataBaseMovto, parTipoDocto, parNrdocto, parSerie)

    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on RO or PA; a UF of Nothing makes the Equals call throw.
    ''' </summary>
    Public Function EhUf_PA_RO(parUF As String) As Boolean Implements IDocumentoLiquidacaoServico.EhUf_PA_RO
        Return parUF.Equals("RO") OrElse parUF.Equals("PA")
    End Function

    ''' <summary>
    ''' Each item of the DAO result is mapped into a new list; an empty result gives an empty
    ''' collection.
    ''' </summary>
    Public Function ObterPorProcessoReinf(parProcessoId As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ObterPorProcessoReinf
        Dim locListaViewModel As New List(Of DocumentoLiquidacaoViewModel)
        For Each item As DocumentoLiquidacao In DocumentoLiquidacaoDAO.ObterPorProcessoReinf(parProcessoId, parDataBaseMovto)
            locListaViewModel.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(item))
        Next
        Return locListaViewModel
    End Function

    ''' <summary>
    ''' The UG list is a single string passed unchanged to the DAO.
    ''' </summary>
    Public Function ObterPorUG(parListaUnidadeGestora As String, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ObterPorUG
        Dim locListaViewModel As New List(Of DocumentoLiquidacaoViewModel)
        For Each item As DocumentoLiquidacao In DocumentoLiquidacaoDAO.ObterPorUG(parListaUnidadeGestora, parDataBaseMovto)
            locListaViewModel.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(item))
        Next
        Return locListaViewModel
    End Function

    ''' <summary>
    ''' The UG code is a Short here, unlike the Integer UG codes elsewhere in this class.
    ''' </summary>
    Public Function ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora As Short, parcdFornecedor As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ObterDocumentoLiquidadoPorFornecedor
        Dim locListaViewModel As New List(Of DocumentoLiquidacaoViewModel)
        For Each item As DocumentoLiquidacao In DocumentoLiquidacaoDAO.ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora, parcdFornecedor, parDataBaseMovto)
            locListaViewModel.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(item))
        Next
        Return locListaViewModel
    End Function

    ''' <summary>
    ''' Takes the same key parameters as ExcluirArquivoAnexado below; both pass straight to the DAO.
    ''' </summary>
    Public Function ObterIDArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Double Implements IDocumentoLiquidacaoServico.ObterIDArquivoAnexado
        Return DocumentoLiquidacaoDAO.ObterIDArquivoAnexado(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNSequencia, parTipoDocto, parNrdocto, parDataBaseMovto)
    End Function

    Public Function ExcluirArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.ExcluirArquivoAnexado
        Return DocumentoLiquidacaoDAO.ExcluirArquivoAnexado(parCdUg, parAnoEmissao, parNrEmpenho, parNrSubEmpenho, parNSequencia, parTipoDocto, parNrdocto, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' The document number is a Double here, while the other methods take it as a String.
    ''' </summary>
    Public Function AtualizaDataEmissaoVencimento(parDtEmissaoDocto As Date, parDtVencto As Date, parCdFornecedor As Integer, parNrdocto As Double, parDsSerie As String, parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.AtualizaDataEmissaoVencimento
        Return DocumentoLiquidacaoDAO.AtualizaDataEmissaoVencimento(parDtEmissaoDocto, parDtVencto, parCdFornecedor, parNrdocto, parDsSerie, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' The series argument is an Integer here, unlike the String series used by ObterSomaValor and
    ''' Obter.
    ''' </summary>
    Public Function ExisteDocumentoCadastrado(parCdUg As Integer, parNrEmpenho As String, parAnoEmissao As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parNumeroSerieNotaFiscal As Integer, parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.ExisteDocumentoCadastrado
        Return DocumentoLiquidacaoDAO.ExisteDocumentoCadastrado(parCdUg, parNrEmpenho, parAnoEmissao, parNSequencia, parTipoDocto, parNrdocto, parNumeroSerieNotaFiscal, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Sets both flags from one lookup, so at most one can be True. Both become False when no
    ''' movement is found, because the lookup then yields OutrasAtividades.
    ''' </summary>
    Private Sub IncluirTipoAtividadeFornecedor(parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase, ByRef parDocumento As DocumentoLiquidacaoViewModel)
        Dim locTipoAtividadeFornecedor = ObterTipoAtividadeFornecedor(parDocumento, parDataBaseMovto, parDataBasePPA)
        parDocumento.EhAtividadeAssociacaoDesportiva = locTipoAtividadeFornecedor = TipoAtividadeFornecedor.AssociacaoDesportivaSemFinsLucrativos
        parDocumento.EhAtividadeProdutorRural = locTipoAtividadeFornecedor = TipoAtividadeFornecedor.ProdutorRuralPessoaFisica
    End Sub

    ''' <summary>
    ''' Returns every document of the empenho; ExcluirDocumentoPelaExclusaoDeEmpenho narrows this
    ''' list in memory.
    ''' </summary>
    Public Function ObterPorEmpenho(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ObterPorEmpenho
        Dim locListaViewModel As New List(Of DocumentoLiquidacaoViewModel)
        Dim locListaEntities As List(Of DocumentoLiquidacao) = DocumentoLiquidacaoDAO.ObterPorEmpenho(parCdUG, parAnoEmissao, parNrEmpenho, parDataBaseMovto)
        For Each item In locListaEntities
            locListaViewModel.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(item))
        Next
        Return locListaViewModel
    End Function

    ''' <summary>
    ''' Exclui o Documento de Liquidação do empenho removido.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="parNrEmpenho">Número do Empenho</param>
    ''' <param name="parAnoEmissao">Ano de Emissão do Empenho</param>
    ''' <param name="parNrSequencia">Número de Sequência do Documento de Liquidação</param>
    ''' <param name="parNrSubEmpenho">([Opcional]Número do Subempenho do documento de liquidação</param>
    ''' <param name="parDtMovimento">([Opcional]Data de movimento do documento de liquidação</param>
    ''' <param name="parDataBasePPA">Conexão com o banco de dados PPA</param>
    ''' <param name="parDataBaseMovto">Conexão com o banco de dados MOVTO</param>
    ''' <returns>True se a exclusão foi bem sucedida</returns>
    Public Function ExcluirDocumentoPelaExclusaoDeEmpenho(parCdUnidadeGestora As Integer, parNrEmpenho As String, parAnoEmissao As Integer, parNrSequencia As Integer, parNrSubEmpenho As Integer, parDtMovimento As DateTime, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoServico.ExcluirDocumentoPelaExclusaoDeEmpenho

        ' The ICollection returned by ObterPorEmpenho is assigned to a List variable; this works
        ' because ObterPorEmpenho builds a List.
        Dim locListaDocumento As List(Of DocumentoLiquidacaoViewModel) = ObterPorEmpenho(parCdUnidadeGestora, parAnoEmissao, parNrEmpenho, parDataBaseMovto)

        ' Each filter applies only when its argument is set: a sequence or subempenho of zero or
        ' less, and Date.MinValue, mean no filter. E.g. sequence 2, subempenho 0 and MinValue keep
        ' every document of sequence 2.
        If parNrSequencia > 0 Then
            locListaDocumento = (locListaDocumento.Where(Function(x) x.nrSequencia = parNrSequencia)).ToList
        End If
        If parNrSubEmpenho > 0 Then
            locListaDocumento = (locListaDocumento.Where(Function(x) x.nrSequenciaSubempenho = parNrSubEmpenho)).ToList
        End If
        If parDtMovimento > Date.MinValue Then
            ' Date equality includes the time part, so a dtMovimento that carries a time will not
            ' match an argument with no time.
            locListaDocumento = (locListaDocumento.Where(Function(x) x.dtMovimento = parDtMovimento)).ToList
        End If

        ' Each match goes through the full Excluir, including the Reinf checks and the log entry;
        ' the loop stops at the first False, and documents removed before it stay removed.
        For Each locDocumento In locListaDocumento
            If Not Excluir(locDocumento, parDataBasePPA, parDataBaseMovto) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sums 4% of the 15 value, 3% of the 20 value and 2% of the 25 value, then adds the margin;
    ''' e.g. 1000, 500 and 0 give 40 + 15 + 0 + 0.01 = 55.01.
    ''' </summary>
    Public Function ObterValorMaximoRetencaoAdicional(parValorServicoPrestado15 As Decimal, parValorServicoPrestado20 As Decimal, parValorServicoPrestado25 As Decimal) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoRetencaoAdicional
        Dim locValorMaximoCadastrale As Decimal = 0

        ' Decimal arithmetic with no rounding step, e.g. 333.33 / 100 * 4 = 13.3332 is kept as is.
        locValorMaximoCadastrale = locValorMaximoCadastrale + ((parValorServicoPrestado15 / 100) * 4)
        locValorMaximoCadastrale = locValorMaximoCadastrale + ((parValorServicoPrestado20 / 100) * 3)
        locValorMaximoCadastrale = locValorMaximoCadastrale + ((parValorServicoPrestado25 / 100) * 2)

        locValorMaximoCadastrale += locAjusteValor

        Return locValorMaximoCadastrale
    End Function

    ''' <summary>
    ''' 5% of the base plus the margin: 200 gives 10.01, and a zero base gives 0.01.
    ''' </summary>
    Public Function ObterValorMaximoRetencaoNaoEfetuada(parValorBase As Decimal) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoRetencaoNaoEfetuada
        Dim locValorMaximo As Decimal = 0

        locValorMaximo = ((parValorBase / 100) * 5)

        locValorMaximo += locAjusteValor

        Return locValorMaximo
    End Function

    ''' <summary>
    ''' The rate is 3.5% for a CPRB contributor and 11% otherwise; a base of 1000 gives 35.01 or
    ''' 110.01.
    ''' </summary>
    Public Function ObterValorMaximoRetencao(parValorBase As Decimal, parContribuinteCPRB As Boolean) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoRetencao
        Dim locValorMaximo As Decimal = 0
        ' The If expression yields a Double, 3.5 or 11, which is converted to Decimal on
        ' assignment.
        Dim locAliquota As Decimal = If(parContribuinteCPRB, 3.5, 11)

        locValorMaximo = ((parValorBase / 100) * locAliquota)

        locValorMaximo += locAjusteValor

        Return locValorMaximo
    End Function


    ''' <summary>
    ''' Indicator 1 or 2 uses 1.2% and indicator 3 uses 1.7%; e.g. 10000 with indicator 3 gives
    ''' 170.01.
    ''' </summary>
    Public Function ObterValorMaximoContribuicao(parValorBruto As Decimal, parIndicativoContribuicao As Integer) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoContribuicao
        Dim locValorMaximo As Decimal = 0
        ' Any other indicator leaves the rate at its default of zero, so the result is only the
        ' 0.01 margin.
        Dim locAliquota As Decimal

        If parIndicativoContribuicao = 1 OrElse parIndicativoContribuicao = 2 Then
            locAliquota = 1.2D
        ElseIf parIndicativoContribuicao = 3 Then
            locAliquota = 1.7D
        End If

        locValorMaximo = ((parValorBruto / 100) * locAliquota)
        locValorMaximo += locAjusteValor
        Return locValorMaximo
    End Function

    ''' <summary>
    ''' 0.1% of the gross value plus the margin: 10000 gives 10.01.
    ''' </summary>
    Public Function ObterValorMaximoContribuicaoGILRAT(parValorBruto As Decimal) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoContribuicaoGILRAT
        Dim locValorMaximo As Decimal = 0
        Dim locAliquota As Decimal = 0.1D

        locValorMaximo = ((parValorBruto / 100) * locAliquota)
        locValorMaximo += locAjusteValor
        Return locValorMaximo
    End Function

    ''' <summary>
    ''' 0.2% of the gross value plus the margin: 10000 gives 20.01.
    ''' </summary>
    Public Function ObterValorMaximoContribuicaoSENAR(parValorBruto As Decimal) As Decimal Implements IDocumentoLiquidacaoServico.ObterValorMaximoContribuicaoSENAR
        Dim locValorMaximo As Decimal = 0
        Dim locAliquota As Decimal = 0.2D

        locValorMaximo = ((parValorBruto / 100) * locAliquota)
        locValorMaximo += locAjusteValor
        Return locValorMaximo
    End Function

    ''' <summary>
    ''' Resolves the supplier through the movement: the movement is found by the document's
    ''' nrSequencia and UG on the movement database, and the supplier's activity by the creation UG
    ''' on the PPA database.
    ''' </summary>
    Private Function ObterTipoAtividadeFornecedor(parDocumento As DocumentoLiquidacaoViewModel, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As TipoAtividadeFornecedor
        Dim locMovimentoServico As MovimentoServico = New MovimentoServico(False)
        Dim locFornecedorServico As FornecedorServico = New FornecedorServico(False)
        ' CShort narrows the UG code; a value above 32767 makes the conversion throw an
        ' OverflowException.
        Dim locMovimento As MovimentoViewModel = locMovimentoServico.ObterDadosMovimento(parDocumento.nrSequencia, CShort(parDocumento.cdUnidadeGestora), parDataBaseMovto)
        If locMovimento IsNot Nothing Then
            Return locFornecedorServico.ObterTipoAtividadeFornecedor(locMovimento.CdFornecedor, ParametrosSistema.UGCriacao, parDataBasePPA)
        End If

        ' With no movement, the document counts as an ordinary activity, which leaves both Reinf
        ' activity flags False.
        Return TipoAtividadeFornecedor.OutrasAtividades
    End Function

    ''' <summary>
    ''' Documents of one liquidation of the empenho, each mapped into a new list.
    ''' </summary>
    Public Function ObterPorMovimento(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel) Implements IDocumentoLiquidacaoServico.ObterPorMovimento
        Dim locListaViewModel As New List(Of DocumentoLiquidacaoViewModel)
        For Each item As DocumentoLiquidacao In DocumentoLiquidacaoDAO.ObterPorMovimento(parCdUg, parAnoEmissao, parNrEmpenho, parNrLiquidacao, parDataBaseMovto)
            locListaViewModel.Add(AutoMapper.Mapper.Map(Of DocumentoLiquidacao, DocumentoLiquidacaoViewModel)(item))
        Next
        Return locListaViewModel
    End Function

    Private Function ObterListaHistoricoDocumento(parDocumento As DocumentoLiquidacaoViewModel, parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel)
        Dim locServico As IHistoricoTransmissaoEFDReinfServico = New HistoricoTransmissaoEFDReinfServico(False)
        ' Queries the Reinf history by the document's UG, year, empenho, sequence, type, number
        ' and series; the UG code is passed twice, and the remaining filters get 0 or
        ' String.Empty.
        Return locServico.ObterListaHistorico(parDocumento.cdUnidadeGestora, 0, 0, String.Empty, parDocumento.cdUnidadeGestora, parDocumento.dtAnoEmissao, parDocumento.nrEmpenho, parDocumento.nrSequencia, parDocumento.tpDocumento, parDocumento.nrDocumento, parDocumento.nrSerie, parDocumento.dsSerie, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Consults transmission permissions only when the document has history; the month passed is
    ''' Month(dtLiquidacao), and the answer comes back through the ByRef locPermitido.
    ''' </summary>
    Private Function EhPermitidoAlterar(parDocumento As DocumentoLiquidacaoViewModel, parDataBasePPA As DAODatabase) As Boolean
        Dim locServico As IHistoricoTransmissaoEFDReinfServico = New HistoricoTransmissaoEFDReinfServico(False)
        Dim locPermitido As Boolean

        If ObterListaHistoricoDocumento(parDocumento, parDataBasePPA).Count > 0 Then
            locServico.ObterPermissoesParaTransmissao(parDocumento.cdUnidadeGestora, Month(parDocumento.dtLiquidacao), parDataBasePPA, locPermitido, False, False)
            If Not locPermitido Then
                ' A closed competence month is reported through TratamentoExcecoes with this
                ' message.
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido fazer alterações no documento transmitido no Reinf, onde o mês de competência esteja encerrado.")
            End If

        End If
        ' The value returned at this point is True; a refusal is signalled only through the
        ' message above.
        Return True
    End Function

    Private Function EhPermitidoExcluir(parListaHistorico As List(Of TransmissaoEFDReinfViewModel)) As Boolean
        ' A document with no transmission history may always be removed.
        If parListaHistorico.Count = 0 Then
            Return True
        End If
        ' Latest successful send that is not an exclusion, chosen by the highest Id.
        Dim locUltimoEvio As TransmissaoEFDReinfViewModel = parListaHistorico.Where(Function(x) x.Id_TipoEnvio <> TipoEnvio.Exclusao AndAlso x.Id_Status = StatusTransmissaoReinf.Sucesso).OrderByDescending(Function(x) x.Id).FirstOrDefault
        If locUltimoEvio IsNot Nothing Then
            Dim locUltimaExclusao As TransmissaoEFDReinfViewModel = parListaHistorico.Where(Function(x) x.Id_TipoEnvio = TipoEnvio.Exclusao AndAlso x.Id_Status = StatusTransmissaoReinf.Sucesso).OrderByDescending(Function(x) x.Id).FirstOrDefault
            ' Refused when no successful exclusion exists or the last send is newer: a send at Id
            ' 3 with an exclusion at Id 7 allows removal, while an exclusion at 3 with a send at 7
            ' does not.
            If locUltimaExclusao Is Nothing OrElse locUltimoEvio.Id > locUltimaExclusao.Id Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é permitido excluir documento transmitido no Reinf.")
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes each history entry through the history service, using both databases, and returns
    ''' False at the first entry that fails.
    ''' </summary>
    Private Function RemoverHistoricoTransmissaoReinf(parListaHistorico As List(Of TransmissaoEFDReinfViewModel), parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
        Dim locServico As IHistoricoTransmissaoEFDReinfServico = New HistoricoTransmissaoEFDReinfServico(False)

        For Each item In parListaHistorico
            If Not locServico.Remover(item, parDataBasePPA, parDataBaseMovto) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function EhDocumentoDoReinf(parDocumento As DocumentoLiquidacaoViewModel) As Boolean
        ' The activity flags are only current after IncluirTipoAtividadeFornecedor has run on this
        ' view model, so callers run that first.
        Return parDocumento.ID_NOTA_FISCAL_SERVICO > 0 OrElse parDocumento.EhAtividadeAssociacaoDesportiva OrElse parDocumento.EhAtividadeProdutorRural
    End Function
End Class
