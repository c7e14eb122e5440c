' Builds the EFD-REINF retention listing for a filter: retention rows come from a DAO and are
' enriched with supplier data, liquidation documents and process numbers from other services, then
' filtered and sorted by liquidation date. Obter drives the flow; it loads the supplier and
' managing-unit caches before ObterFornecedor reads them, so that order must be kept. Suppliers,
' managing units and processes are cached in instance fields and reused across calls on the same
' instance. The provider, factory and DAO fields are shared by every instance, and the constructor
' can swap them for a mock provider taken from configuration. Service notes without a liquidation
' are added as extra pending rows.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class RetencaoReinfServico
    Implements IRetencaoReinfServico, IDisposable

    ''' <summary>
    ''' Shared across all instances, so the three fields below are initialised once per process with
    ''' the default provider.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared retencaoReinfDAO As IRetencaoReinfDAO = factory.RetencaoReinfDAO
    ''' <summary>
    ''' Supplier cache, loaded on first use by BuscarFornecedores and reloaded only when a lookup
    ''' misses in ObterFornecedor.
    ''' </summary>
    Private glfListaFornecedores As List(Of PPAFornecedorViewModel)
    ''' <summary>
    ''' Loaded once per instance by BuscarUnidadesGestoras and never refreshed; ObterFornecedor
    ''' reads it without a null check, so BuscarUnidadesGestoras must run first.
    ''' </summary>
    Private glfListaUnidadeGestora As List(Of UnidadeGestoraViewModel)
    Private glfUnidadeGestoraServico As IUnidadeGestoraServico
    Private glfDocumentoLiquidacaoServico As IDocumentoLiquidacaoServico
    Private glfNotaFiscalServico As INotaFiscalServicoServico
    Private glfFornecedorServico As IFornecedorServico
    ''' <summary>
    ''' Process cache used by ObterNumeroProcesso, created lazily on the first non-zero id.
    ''' </summary>
    Private glfListaProcessos As List(Of ProcessoReinfViewModel)

    ''' <summary>
    ''' The dependent services get the same flag, so the whole service graph uses either the real or
    ''' the mock provider.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            ' Reads the DataProviderMock setting from the executing assembly's config file;
            ' because the targets are shared fields, this changes the provider for every instance,
            ' including ones already created.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            retencaoReinfDAO = factory.RetencaoReinfDAO
        End If
        ' Must run before any AutoMapper.Mapper.Map call in this class, since the mappings used by
        ' Obter and ObterRetencao are set up here.
        AutoMapperConfig.InicializarRetencaoReinf()
        glfUnidadeGestoraServico = New UnidadeGestoraServico(dataProviderMock)
        glfDocumentoLiquidacaoServico = New DocumentoLiquidacaoServico(dataProviderMock)
        glfNotaFiscalServico = New NotaFiscalServicoServico(dataProviderMock)
        glfFornecedorServico = New FornecedorServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Returns one row per retention and matching liquidation document, plus the unliquidated
    ''' service notes. The DAO is queried with the mapped filter, and the note list for the period
    ''' is fetched once so that EhRegistroValidoParaConsulta can test NFS/RPS filters in memory.
    ''' </summary>
    Public Function Obter(parFiltro As FiltroRetencaoReinfViewModel, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As System.Collections.Generic.List(Of RetencaoReinfViewModel) Implements IRetencaoReinfServico.Obter
        Dim retencao As RetencaoReinfViewModel
        Dim locLista As New List(Of RetencaoReinfViewModel)
        Dim listaRetencao As List(Of RetencaoReinfDTO)
        Dim filtro As FiltroRetencaoReinfDTO = AutoMapper.Mapper.Map(Of FiltroRetencaoReinfViewModel, FiltroRetencaoReinfDTO)(parFiltro)

        Dim documentos As List(Of DocumentoLiquidacaoViewModel)
        Dim notasFiscais As List(Of NotaFiscalServicoViewModel)
        Dim posicaoDocumento As Integer
        Dim documentosRetencao As New List(Of DocumentoLiquidacaoViewModel)

        ' Both caches must be filled before VincularFornecedorAtividade calls ObterFornecedor,
        ' which reads the managing-unit list without checking it.
        BuscarFornecedores(False, parDataBasePPA)
        BuscarUnidadesGestoras(parDataBaseMovto)
        listaRetencao = retencaoReinfDAO.Obter(filtro, parDataBaseMovto)
        ' Returns an empty list unless the filter type is NFS or RPS, and only those two types use
        ' it later.
        notasFiscais = ObterListaNotaFiscal(parFiltro, parDataBasePPA)
        If listaRetencao.Count > 0 Then
            ' Documents are fetched for all managing units in the filter at once and matched to
            ' each retention in memory.
            documentos = ObterListaDocumentoLiquidacao(parFiltro.listaUnidadeGestora, parDataBaseMovto)
            For Each itemRetencao As RetencaoReinfDTO In listaRetencao
                retencao = AutoMapper.Mapper.Map(Of RetencaoReinfDTO, RetencaoReinfViewModel)(itemRetencao)
                VincularFornecedorAtividade(retencao, parDataBasePPA)

                posicaoDocumento = 0
                ' A document belongs to a retention when its managing unit and sequence equal the
                ' retention's liquidation unit and sequence, e.g. unit 10 and sequence 5.
                documentosRetencao = documentos.Where(Function(x) x.cdUnidadeGestora = retencao.ugLiquidacao AndAlso
                                                                  x.nrSequencia = retencao.sequenciaLiquidacao).ToList

                If documentosRetencao.Count > 0 Then
                    'Pode haver mais de um documento com mesma unidade gestora e sequencia, neste cenário deve replicar o registro
                    For Each itemDocumento As DocumentoLiquidacaoViewModel In documentosRetencao
                        If itemDocumento IsNot Nothing Then
                            posicaoDocumento += 1
                            ' From the second document on, the DTO is mapped again to get a new
                            ' row object; reusing the same object would add one instance several
                            ' times and the last document's values would overwrite the earlier
                            ' rows.
                            If posicaoDocumento > 1 Then
                                'clone
                                retencao = AutoMapper.Mapper.Map(Of RetencaoReinfDTO, RetencaoReinfViewModel)(itemRetencao)
                                VincularFornecedorAtividade(retencao, parDataBasePPA)
                            End If
                            PreencherDadosDocumentoNaRetencao(retencao, itemDocumento, parDataBasePPA)
                            If EhRegistroValidoParaConsulta(parFiltro, notasFiscais, retencao) Then
                                locLista.Add(retencao)
                            End If
                        End If
                    Next
                Else
                    ' Without a document, only the pending flag is computed; the document fields
                    ' keep whatever values came from the mapping.
                    retencao.possuiPendencia = EhRegistroComPendencia(retencao)
                    If EhRegistroValidoParaConsulta(parFiltro, notasFiscais, retencao) Then
                        locLista.Add(retencao)
                    End If
                End If
            Next
        End If
        'inserir nao efetuada: notas fiscaisde serviço com ug vencedor ainda em aberto na DF039.CONTC, sem sequência de liquidação
        For Each item As RetencaoReinfViewModel In ObterNFSSemLiquidacao(parFiltro, parDataBasePPA)
            If EhRegistroValidoParaConsulta(parFiltro, notasFiscais, item) Then
                locLista.Add(item)
            End If
        Next

        If locLista.Count > 0 Then
            'Ordena por data de liquidação
            locLista = locLista.OrderBy(Function(x) x.dataLiquidacao).ToList
        End If
        Return (locLista)
    End Function

    ''' <summary>
    ''' Copies name, CPF/CNPJ and supplier type from the supplier cache, then sets the REINF
    ''' obligation type from the supplier's activity. Activities other than rural assignor and
    ''' service provider leave the mapped obligation type unchanged.
    ''' </summary>
    Private Sub VincularFornecedorAtividade(ByRef locRetencao As RetencaoReinfViewModel, parDataBasePPA As DAODatabase)
        Dim fornecedorPPA As PPAFornecedorViewModel = ObterFornecedor(locRetencao.ugLiquidacao, locRetencao.codigoFornecedor, parDataBasePPA)
        locRetencao.nomeFornecedor = fornecedorPPA.nmFornecedor
        locRetencao.cpfCnpjFornecedor = fornecedorPPA.nrCgcCpf
        locRetencao.idTipoFornecedor = fornecedorPPA.idTipoFornecedor

        Select Case BuscarAtividadeFornecedor(fornecedorPPA, parDataBasePPA)
            Case TipoAtividadeFornecedor.CedenteRural
                locRetencao.TipoObrigacaoReinf = TipoObrigacaoReinf.ProdutorRural
            Case TipoAtividadeFornecedor.PrestadorServico
                locRetencao.TipoObrigacaoReinf = TipoObrigacaoReinf.PrestacaoServico
        End Select
    End Sub

    ''' <summary>
    ''' Copies the document's values onto the row. The three computed retention amounts use the
    ''' obligation type set by VincularFornecedorAtividade, so the call order matters.
    ''' </summary>
    Private Sub PreencherDadosDocumentoNaRetencao(ByRef locRetencao As RetencaoReinfViewModel, parDocumento As DocumentoLiquidacaoViewModel, parDataBasePPA As DAODatabase)
        With locRetencao
            .idDoctoLiquidacao = parDocumento.ID
            .idNotaFiscalServico = parDocumento.ID_NOTA_FISCAL_SERVICO
            .numeroDocumento = parDocumento.nrDocumento
            .tipoDocumento = parDocumento.tpDocumento
            .valorDocumento = parDocumento.vlDocumento
            ' For a rural producer this is the sum of GILRAT, social security contribution and
            ' SENAR; otherwise it is VL_RETENCAO.
            .valorRetencaoTotalDocumento = CalcularRetencao(parDocumento, locRetencao.TipoObrigacaoReinf)
            .valorRetencaoNaoEfetuadaDocumento = CalcularRetencaoNaoEfetuado(parDocumento, locRetencao.TipoObrigacaoReinf)
            .idProcesso = parDocumento.IdProcesso
            .DataDocumento = parDocumento.dtEmissaoDocto
            .numeroProcesso = ObterNumeroProcesso(parDocumento.IdProcesso, parDataBasePPA)
            .numeroSerieDocumento = parDocumento.nrSerie
            .descricaoSerieDocumento = parDocumento.dsSerie
            .valorBaseDocumento = parDocumento.VL_BASE
            .valorRetencaoDocumento = CalcularRetencaoPrincipal(parDocumento, locRetencao.TipoObrigacaoReinf)
            .valorServico20Documento = parDocumento.VL_SERVICOS20
            .valorServico25Documento = parDocumento.VL_SERVICOS25
            .valorServico15Documento = parDocumento.VL_SERVICOS15
            .valorRetencaoSubDocumento = parDocumento.VL_RETENCAOSUB
            .valorAdicionalRetencaoDocumento = parDocumento.VL_ADICIONALRET
            .valorAdicionalRetencaoNaoRetidoDocumento = parDocumento.VL_ADICIONALRETNR
            .valorRetencaoPrincipalNaoEfetuadoDocumento = parDocumento.VL_RETENCAOPRINNE
            .valorBrutoDocumento = parDocumento.VL_BRUTO
            .valorContribPrevidDocumento = parDocumento.VL_CONTRIB_PREVID
            .valorGilratDocumento = parDocumento.VL_GILRAT
            .valorSenarDocumento = parDocumento.VL_SENAR
            .valorContribPrevidNaoRetidoDocumento = parDocumento.VL_CONTRIB_PREVID_NAORETIDO
            .valorGilratNaoRetidoDocumento = parDocumento.VL_GILRAT_NAORETIDO
            .valorSenarNaoRetidoDocumento = parDocumento.VL_SENAR_NAORETIDO
            ' The numeric id converts to Boolean, so any non-zero note id makes this an NFS row.
            ' This happens after the retention amounts above were computed with the supplier-based
            ' type.
            If parDocumento.ID_NOTA_FISCAL_SERVICO Then
                locRetencao.TipoObrigacaoReinf = TipoObrigacaoReinf.NFS
            End If

            ' Computed last, because it reads valorRetencaoTotalDocumento and idDoctoLiquidacao
            ' set above.
            locRetencao.possuiPendencia = EhRegistroComPendencia(locRetencao)
        End With
    End Sub

    ''' <summary>
    ''' Applies three filters in order and keeps the row only if it passes all of them:
    ''' pending-only, presence of the row's note in the NFS/RPS list for the period, and differing
    ''' retention value.
    ''' </summary>
    Private Function EhRegistroValidoParaConsulta(parFiltro As FiltroRetencaoReinfViewModel, parListaNotaFiscal As List(Of NotaFiscalServicoViewModel), parRegistro As RetencaoReinfViewModel) As Boolean
        With parRegistro
            If parFiltro.somentePendencia = True AndAlso .possuiPendencia = False Then
                Return False
            ElseIf (parFiltro.tipoObrigacao = TipoObrigacaoReinf.RPS OrElse parFiltro.tipoObrigacao = TipoObrigacaoReinf.NFS) AndAlso
                    parListaNotaFiscal.Where(Function(x) x.ID = .idNotaFiscalServico).Count = 0 Then
                Return False
            ElseIf parFiltro.valorRetencaoDiferente = True AndAlso EhRegistroComValorRetencaoDiferente(parRegistro) = False Then
                Return False
            Else
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' A row is pending when any of total document retention, document id, liquidation sequence or
    ''' INSS retention code is zero.
    ''' </summary>
    Private Function EhRegistroComPendencia(parRetencao As RetencaoReinfViewModel) As Boolean
        Return parRetencao.valorRetencaoTotalDocumento = 0 OrElse
            parRetencao.idDoctoLiquidacao = 0 OrElse
            parRetencao.sequenciaLiquidacao = 0 OrElse
            parRetencao.codigoRetencaoINSS = 0
    End Function

    ''' <summary>
    ''' Pending rows never count as differing. Example: no pending, total document retention 150 and
    ''' INSS retention 140 gives True.
    ''' </summary>
    Private Function EhRegistroComValorRetencaoDiferente(parRetencao As RetencaoReinfViewModel) As Boolean
        Return parRetencao.possuiPendencia = False AndAlso parRetencao.valorRetencaoTotalDocumento <> parRetencao.valorRetencaoINSS
    End Function

    ''' <summary>
    ''' parAtualizar = True forces a reload even when the cache already exists; ObterFornecedor uses
    ''' this after a miss.
    ''' </summary>
    Private Sub BuscarFornecedores(parAtualizar As Boolean, parDataBasePPA As DAODatabase)
        If parAtualizar OrElse glfListaFornecedores Is Nothing Then
            glfListaFornecedores = glfFornecedorServico.ObterTodos(parDataBasePPA)
        End If
    End Sub

    ''' <summary>
    ''' Active managing units only; a unit missing here is treated as having no accounting form in
    ''' ObterFornecedor.
    ''' </summary>
    Private Sub BuscarUnidadesGestoras(parDataBaseMovto As DAODatabase)
        If glfListaUnidadeGestora Is Nothing Then
            glfListaUnidadeGestora = glfUnidadeGestoraServico.ObterTodasAtivas(parDataBaseMovto)
        End If
    End Sub

#Region "ObterListaDocumentoLiquidacao"
    Private Function ObterListaDocumentoLiquidacao(parListaUG As String, parDataBaseMovto As DAODatabase) As List(Of DocumentoLiquidacaoViewModel)
        Return glfDocumentoLiquidacaoServico.ObterPorUG(parListaUG, parDataBaseMovto)
    End Function
#End Region

#Region "ObterListaNotaFiscal"
    ''' <summary>
    ''' The period covers the system fiscal year, from the first day of mesInicial to the date
    ''' FugObterUltimoDiaMes returns for mesFinal; a month outside 1 to 12 makes the Date
    ''' constructor throw.
    ''' </summary>
    Private Function ObterListaNotaFiscal(parFiltro As FiltroRetencaoReinfViewModel, parDataBasePPA As DAODatabase) As List(Of NotaFiscalServicoViewModel)
        Dim dtInicial As DateTime = New Date(ParametrosSistema.Exercicio, parFiltro.mesInicial, 1)
        Dim dtFinal As DateTime = FuncoesCalendario.FugObterUltimoDiaMes(New Date(ParametrosSistema.Exercicio, parFiltro.mesFinal, 1))

        ' Only NFS and RPS fetch notes; any other type gets an empty list, which
        ' EhRegistroValidoParaConsulta does not use.
        Select Case parFiltro.tipoObrigacao
            Case TipoObrigacaoReinf.NFS
                Return glfNotaFiscalServico.ObterNFSPorPeriodoUG(parFiltro.listaUnidadeGestora, dtInicial, dtFinal, parDataBasePPA)
            Case TipoObrigacaoReinf.RPS
                Return glfNotaFiscalServico.ObterRPSPorPeriodoUG(parFiltro.listaUnidadeGestora, dtInicial, dtFinal, parDataBasePPA)
        End Select

        Return New List(Of NotaFiscalServicoViewModel)
    End Function
#End Region

    ''' <summary>
    ''' Searches the cached suppliers by supplier code and managing unit, trying a second time after
    ''' reloading the cache. Returns Nothing if the supplier is still absent after the reload.
    ''' </summary>
    Private Function ObterFornecedor(parCodigoUnidadeGestora As Integer, parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As PPAFornecedorViewModel
        Dim unidadeGestora As Integer = parCodigoUnidadeGestora
        BuscarFornecedores(False, parDataBasePPA)

        If glfListaFornecedores Is Nothing Then
            Return Nothing
        End If

        Dim fornecedorPPA As PPAFornecedorViewModel
        Dim unidadeGestoraMovto As UnidadeGestoraViewModel

        For controle As Integer = 1 To 2
            unidadeGestoraMovto = glfListaUnidadeGestora.Where(Function(x) x.CdUnidadeGestora = parCodigoUnidadeGestora).FirstOrDefault
            ' Units whose accounting form is not MAI have their suppliers registered under
            ' ParametrosSistema.UGCriacao, so the lookup unit is replaced; unknown units keep the
            ' code they were given.
            If unidadeGestoraMovto IsNot Nothing AndAlso unidadeGestoraMovto.IdFormaContabilizacao <> enuTipoBaseDados.MAI Then
                unidadeGestora = ParametrosSistema.UGCriacao
            End If

            fornecedorPPA = glfListaFornecedores.Where(Function(x) x.cdFornecedor = parCodigoFornecedor AndAlso
                                              x.cdUnidadeGestora = unidadeGestora).FirstOrDefault

            If fornecedorPPA IsNot Nothing Then
                Return fornecedorPPA
            End If
            ' The reload happens only after the first miss, so a supplier added since the cache
            ' was loaded is found on the second pass without reloading on every call.
            If controle = 1 Then
                BuscarFornecedores(True, parDataBasePPA)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Turns service notes not yet linked to a liquidation document into pending rows with zeroed
    ''' liquidation and retention fields.
    ''' </summary>
    Private Function ObterNFSSemLiquidacao(parFiltro As FiltroRetencaoReinfViewModel, parDataBasePPA As DAODatabase) As List(Of RetencaoReinfViewModel)
        Dim locListaNotaFiscal As New List(Of RetencaoReinfViewModel)
        ' Rows built here carry no expense code, fund source or commitment number, so when any of
        ' those filters is set, none could match and an empty list is returned.
        If String.IsNullOrWhiteSpace(parFiltro.listaCodigoDespesa) = False OrElse
                String.IsNullOrWhiteSpace(parFiltro.listaFonteRecursos) = False OrElse
                String.IsNullOrWhiteSpace(parFiltro.listaNumeroEmpenho) = False Then
            Return locListaNotaFiscal
        End If

        Dim dtInicial As Date = New Date(ParametrosSistema.Exercicio, parFiltro.mesInicial, 1)
        Dim dtFinal As Date = FuncoesCalendario.FugObterUltimoDiaMes(New Date(ParametrosSistema.Exercicio, parFiltro.mesFinal, 1))

        ' The service filters by managing units and creditor codes; period, note type and year are
        ' checked below by EhNotaFiscalValida.
        Dim locNotas As List(Of NotaFiscalServicoViewModel) = glfNotaFiscalServico.ObterSemVinculoDocumentoLiquidacao(parFiltro.listaUnidadeGestora, parFiltro.listaCodigoCredor, parDataBasePPA)
        If locNotas Is Nothing Then Return locListaNotaFiscal

        Dim fornecedorPPA As PPAFornecedorViewModel
        For Each itemNota In locNotas
            If EhNotaFiscalValida(dtInicial, dtFinal, parFiltro, itemNota) Then
                ' Each note's supplier goes through the same unit substitution and cache reload as
                ' retention rows.
                fornecedorPPA = ObterFornecedor(itemNota.CD_UNIDADE_GESTORA, itemNota.CD_FORNECEDOR, parDataBasePPA)
                locListaNotaFiscal.Add(New RetencaoReinfViewModel With {
           .codigoFornecedor = itemNota.CD_FORNECEDOR,
           .nomeFornecedor = fornecedorPPA.nmFornecedor,
           .cpfCnpjFornecedor = fornecedorPPA.nrCgcCpf,
           .idNotaFiscalServico = itemNota.ID,
           .idDoctoLiquidacao = 0,
           .idProcesso = 0,
           .numeroDocumento = If(itemNota.NR_RPS > 0, itemNota.NR_RPS, itemNota.NR_NFSE),
           .tipoDocumento = If(itemNota.NR_RPS > 0, 2, 1),
           .descricaoTipoDocumento = If(itemNota.NR_RPS > 0, "Recibo Provisório de Serviço", "Nota Fiscal de Serviço"),
           .valorDocumento = itemNota.VL_BASE_CALCULO,
           .valorRetencaoTotalDocumento = 0,
           .valorRetencaoNaoEfetuadaDocumento = 0,
           .ugLiquidacao = itemNota.CD_UNIDADE_GESTORA,
           .anoEmissaoEmpenho = 0,
           .empenhoLiquidacao = 0,
           .sequenciaLiquidacao = 0,
           .dataLiquidacao = Nothing,
           .valorLiquidacao = 0,
           .codigoRetencaoINSS = 0,
           .valorRetencaoINSS = 0,
           .possuiPendencia = True,
           .TipoObrigacaoReinf = .tipoDocumento,
            .DataDocumento = Nothing})
            End If
        Next

        Return locListaNotaFiscal
    End Function

    ''' <summary>
    ''' Accepts a note when its emission date is inside the period, the filter type allows it and,
    ''' if a year filter is set, the year matches. A note with NR_RPS &gt; 0 is checked by its RPS
    ''' date and needs type RPS or Todas; any other note is checked by its NFS-e date and needs NFS
    ''' or Todas.
    ''' </summary>
    Private Function EhNotaFiscalValida(parDataInicio As Date, parDataFinal As Date, parFiltro As FiltroRetencaoReinfViewModel, parNota As NotaFiscalServicoViewModel) As Boolean
        Dim anoEmpenhoValido As Boolean = True
        Dim dataEmissaoValida As Boolean
        Dim tipoNotaRPS As Boolean
        If parNota.NR_RPS > 0 Then
            dataEmissaoValida = parNota.DT_EMISSAO_RPS >= parDataInicio AndAlso
            parNota.DT_EMISSAO_RPS <= parDataFinal AndAlso
            (parFiltro.tipoObrigacao = TipoObrigacaoReinf.RPS OrElse parFiltro.tipoObrigacao = TipoObrigacaoReinf.Todas)
            tipoNotaRPS = False
        Else
            dataEmissaoValida = parNota.DT_EMISSAO_NFSE >= parDataInicio AndAlso
            parNota.DT_EMISSAO_NFSE <= parDataFinal AndAlso
            (parFiltro.tipoObrigacao = TipoObrigacaoReinf.NFS OrElse parFiltro.tipoObrigacao = TipoObrigacaoReinf.Todas)
            tipoNotaRPS = True
        End If
        If String.IsNullOrWhiteSpace(parFiltro.listaAnoEmpenho) = False Then
            ' tipoNotaRPS is False for RPS notes, so the year comes from the same date used for
            ' the period check above.
            Dim locAno As Integer = Year(If(tipoNotaRPS, parNota.DT_EMISSAO_NFSE, parNota.DT_EMISSAO_RPS))
            ' The year is converted to text and searched inside the filter string, so this is a
            ' text-containment test, e.g. 2024 within "2023,2024".
            anoEmpenhoValido = parFiltro.listaAnoEmpenho.Contains(locAno)
        End If
        If dataEmissaoValida Then
            Return anoEmpenhoValido
        End If

        Return False
    End Function

    ''' <summary>
    ''' Total retention: rural producers sum three contributions, others use VL_RETENCAO.
    ''' </summary>
    Private Function CalcularRetencao(parDocumento As DocumentoLiquidacaoViewModel, parTipoObrigacaoReinf As TipoObrigacaoReinf) As Decimal
        If parTipoObrigacaoReinf = TipoObrigacaoReinf.ProdutorRural Then
            Return CalcularRetencaoProdutorRural(parDocumento)
        End If

        Return parDocumento.VL_RETENCAO
    End Function

    ''' <summary>
    ''' Main retention: rural producers use only the social security contribution, e.g. 120 out of a
    ''' total of 10 + 120 + 2 = 132; others use VL_RETENCAO, the same as the total.
    ''' </summary>
    Private Function CalcularRetencaoPrincipal(parDocumento As DocumentoLiquidacaoViewModel, parTipoObrigacaoReinf As TipoObrigacaoReinf) As Decimal
        If parTipoObrigacaoReinf = TipoObrigacaoReinf.ProdutorRural Then
            Return parDocumento.VL_CONTRIB_PREVID
        End If

        Return parDocumento.VL_RETENCAO
    End Function

    ''' <summary>
    ''' Example: GILRAT 10, contribution 120, SENAR 2 give 132.
    ''' </summary>
    Private Function CalcularRetencaoProdutorRural(parDocumento As DocumentoLiquidacaoViewModel) As Decimal
        Return parDocumento.VL_GILRAT + parDocumento.VL_CONTRIB_PREVID + parDocumento.VL_SENAR
    End Function

    ''' <summary>
    ''' Mirrors CalcularRetencao for amounts not withheld: rural producers sum the three
    ''' not-withheld contributions, others use VL_RETENCAOPRINNE.
    ''' </summary>
    Private Function CalcularRetencaoNaoEfetuado(parDocumento As DocumentoLiquidacaoViewModel, parTipoObrigacaoReinf As TipoObrigacaoReinf) As Decimal
        If parTipoObrigacaoReinf = TipoObrigacaoReinf.ProdutorRural Then
            Return CalcularRetencaoNaoEfetuadoProdutorRural(parDocumento)
        Else
            Return parDocumento.VL_RETENCAOPRINNE
        End If
    End Function

    Private Function CalcularRetencaoNaoEfetuadoProdutorRural(parDocumento As DocumentoLiquidacaoViewModel) As Decimal
        Return parDocumento.VL_GILRAT_NAORETIDO + parDocumento.VL_CONTRIB_PREVID_NAORETIDO + parDocumento.VL_SENAR_NAORETIDO
    End Function

    ''' <summary>
    ''' Returns only the first DTO the DAO yields for the filter, mapped without supplier, document
    ''' or process data; Nothing when the query returns no rows.
    ''' </summary>
    Public Function ObterRetencao(parFiltro As FiltroRetencaoReinfViewModel, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As RetencaoReinfViewModel Implements IRetencaoReinfServico.ObterRetencao
        Dim filtro As FiltroRetencaoReinfDTO = AutoMapper.Mapper.Map(Of FiltroRetencaoReinfViewModel, FiltroRetencaoReinfDTO)(parFiltro)
        Dim resultado As RetencaoReinfDTO = retencaoReinfDAO.Obter(filtro, parDataBaseMovto).FirstOrDefault

        If resultado IsNot Nothing Then
            Return AutoMapper.Mapper.Map(Of RetencaoReinfDTO, RetencaoReinfViewModel)(resultado)
        End If

        Return Nothing
    End Function

    Private Function BuscarAtividadeFornecedor(parFornecedor As PPAFornecedorViewModel, parDataBasePPA As DAODatabase) As TipoAtividadeFornecedor
        Return glfFornecedorServico.ObterTipoAtividade(parFornecedor, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns the process number for an id, checking the process cache first and then the
    ''' database; unknown ids and zero give an empty string.
    ''' </summary>
    Private Function ObterNumeroProcesso(parIdProcesso As Integer, parDataBasePPA As DAODatabase) As String
        Dim idProcesso As Integer = parIdProcesso
        Dim resultado As ProcessoReinfViewModel = Nothing

        'Verifica se está zerado
        If idProcesso = 0 Then
            Return String.Empty
        End If

        If glfListaProcessos IsNot Nothing Then
            resultado = glfListaProcessos.Where(Function(x) x.id = idProcesso).FirstOrDefault
        Else
            ' The list is created on the first non-zero id, so the lookup falls through to the
            ' database below.
            glfListaProcessos = New List(Of ProcessoReinfViewModel)
        End If

        'Busca no Banco de dados no caso da lista ter chegado ao final e não acha algum valor
        If resultado Is Nothing Then
            ' Uses a non-mock ProcessoReinfServico regardless of how this service was built.
            resultado = New ProcessoReinfServico(False).Obter(idProcesso, parDataBasePPA)
        End If

        'Valida se resultado do banco é vazio, caso não seja é adicionado na lista
        If resultado IsNot Nothing Then
            ' Only found processes are cached, so an id missing from the database is queried again
            ' on each call.
            glfListaProcessos.Add(resultado)
            Return resultado.NrProcesso
        End If

        Return String.Empty
    End Function

#Region "Área do IDisposable"
    ''' <summary>
    ''' Standard dispose pattern; finalization is suppressed after Dispose(True) runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing flag is not checked, and the DAO released is the one held in the shared
        ' field that every instance uses.
        retencaoReinfDAO.Dispose()
    End Sub
#End Region

End Class
