' Registers AutoMapper type maps between the Dominio entities and their view-model counterparts in
' the shared static Mapper configuration. Each Shared method covers one entity, sometimes with its
' list type, and most methods add both directions, view model to entity and back, so data can go
' from the domain out to a view model and from a filled view model back into the domain. Members
' without an explicit rule are matched by name under AutoMapper's conventions. The methods keep no
' state of their own; the global Mapper does, so each method whose pair is needed must have run
' before Mapper.Map is called for those types. Two pairs carry custom rules: supplier address
' flattening and the contract-integration status flag.
Imports AutoMapper

''' <summary>
''' No instance members are declared, so the class is used only through its Shared methods. None of
''' these methods calls another, so the caller decides which registrations run.
''' </summary>
Public Class AutoMapperConfig

#Region "Service"
    ''' <summary>
    ''' Forward and reverse maps are registered separately because an AutoMapper map goes only one
    ''' way. Dropping either line breaks only that direction. The same two-line pattern repeats in
    ''' most methods below.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperComplementoHistorico()
        Mapper.CreateMap(Of Dominio.ComplementoHistorico, ComplementoHistoricoViewModel)()
        Mapper.CreateMap(Of ComplementoHistoricoViewModel, Dominio.ComplementoHistorico)()

    End Sub

    Public Shared Sub InicializarAutoMapperProximaNumeracao()
        Mapper.CreateMap(Of Dominio.ProximaNumeracao, ProximaNumeracaoViewModel)()
        Mapper.CreateMap(Of ProximaNumeracaoViewModel, Dominio.ProximaNumeracao)()
    End Sub

    Public Shared Sub InicializarAutoMapperLogSistema()
        Mapper.CreateMap(Of Dominio.LogSistema, LogSistemaViewModel)()
        Mapper.CreateMap(Of LogSistemaViewModel, Dominio.LogSistema)()
    End Sub

    ''' <summary>
    ''' Here the view-model-to-entity map comes first. Order within a method has no effect, since
    ''' each line registers an independent one-way map.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperMovimento()
        Mapper.CreateMap(Of MovimentoViewModel, Dominio.Movimento)()
        Mapper.CreateMap(Of Dominio.Movimento, MovimentoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperMovimentoRestos()
        Mapper.CreateMap(Of MovimentoRestosViewModel, Dominio.MovimentoRestos)()

        Mapper.CreateMap(Of Dominio.MovimentoRestos, MovimentoRestosViewModel)()

    End Sub

    Public Shared Sub InicializarAutoMapperParametrosOrcamento()
        Mapper.CreateMap(Of ParametrosOrcamentoViewModel, Dominio.ParametrosOrcamento)()

        Mapper.CreateMap(Of Dominio.ParametrosOrcamento, ParametrosOrcamentoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperParametrosMovimento()
        Mapper.CreateMap(Of ParametrosMovimentoViewModel, Dominio.ParametrosMovimento)()

        Mapper.CreateMap(Of Dominio.ParametrosMovimento, ParametrosMovimentoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperSaldoDespesa()
        Mapper.CreateMap(Of SaldoDespesaViewModel, Dominio.SaldoDespesa)()

        Mapper.CreateMap(Of Dominio.SaldoDespesa, SaldoDespesaViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperSaldoReceita()
        Mapper.CreateMap(Of SaldoReceitaViewModel, Dominio.SaldoReceita)()
        Mapper.CreateMap(Of Dominio.SaldoReceita, SaldoReceitaViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperRFRestosAPagarSaude()
        Mapper.CreateMap(Of RFRestosAPagarSaudeViewModel, Dominio.RFRestosAPagarSaude)()
        Mapper.CreateMap(Of Dominio.RFRestosAPagarSaude, RFRestosAPagarSaudeViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperConfiguracaoServidorSMTP()
        Mapper.CreateMap(Of ConfiguracaoServidorSMTPViewModel, Dominio.ConfiguracaoServidorSMTP)()
        Mapper.CreateMap(Of Dominio.ConfiguracaoServidorSMTP, ConfiguracaoServidorSMTPViewModel)()

    End Sub

    Public Shared Sub InicializarAutoMapperConfiguracaoFilaContabilizacao()
        Mapper.CreateMap(Of ConfiguracaoFilaContabilizacaoViewModel, Dominio.ConfiguracaoFilaContabilizacao)()
        Mapper.CreateMap(Of Dominio.ConfiguracaoFilaContabilizacao, ConfiguracaoFilaContabilizacaoViewModel)()
    End Sub

    ''' <summary>
    ''' Besides the queue entity pair, this method also registers maps between lists of
    ''' ContabilizacaoEvento and lists of its view model, in both directions, so a whole collection
    ''' of events can be passed to Mapper.Map as one object.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperContabilizacaoFila()
        Mapper.CreateMap(Of Dominio.ContabilizacaoFila, ContabilizacaoFilaViewModel)()

        Mapper.CreateMap(Of ContabilizacaoFilaViewModel, Dominio.ContabilizacaoFila)()

        ' The element-level pair for these lists is registered by
        ' InicializarAutoMapperContabilizacaoEvento, not here. Keep both methods in the startup
        ' sequence when changing either one.
        Mapper.CreateMap(Of List(Of Dominio.ContabilizacaoEvento), List(Of ContabilizacaoEventoViewModel))()
        Mapper.CreateMap(Of List(Of ContabilizacaoEventoViewModel), List(Of Dominio.ContabilizacaoEvento))()
    End Sub

    Public Shared Sub InicializarAutoMapperContabilizacaoEvento()
        Mapper.CreateMap(Of Dominio.ContabilizacaoEvento, ContabilizacaoEventoViewModel)()

        Mapper.CreateMap(Of ContabilizacaoEventoViewModel, Dominio.ContabilizacaoEvento)()
    End Sub

    ''' <summary>
    ''' Only the view-model-to-entity direction is registered for this filter. Mapping a
    ''' Dominio.FiltroPrincipal back to FiltroPrincipalViewModel has no configured map.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperFiltroPrincipal()
        Mapper.CreateMap(Of FiltroPrincipalViewModel, Dominio.FiltroPrincipal)()
    End Sub

    ''' <summary>
    ''' The same one-way rule applies as for the main filter: only FiltroSecundarioViewModel to
    ''' Dominio.FiltroSecundario is configured.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperFiltroSecundario()
        Mapper.CreateMap(Of FiltroSecundarioViewModel, Dominio.FiltroSecundario)()
    End Sub

    Public Shared Sub InicializarAutoMapperNotificacao()
        Mapper.CreateMap(Of Dominio.Notificacao, NotificacaoViewModel)()
        Mapper.CreateMap(Of NotificacaoViewModel, Dominio.Notificacao)()
    End Sub

    Public Shared Sub InicializarAutoMapperUsuario()
        Mapper.CreateMap(Of Dominio.Usuario, UsuarioViewModel)()

        Mapper.CreateMap(Of UsuarioViewModel, Dominio.Usuario)()
    End Sub

    Public Shared Sub InicializarAutoMapperComplementoFonte()
        Mapper.CreateMap(Of Dominio.ComplementoFonte, ComplementoFonteViewModel)()
        Mapper.CreateMap(Of ComplementoFonteViewModel, Dominio.ComplementoFonte)()
    End Sub

    Public Shared Sub InicializarAutoMapperTipoInstituicaoCredora()
        Mapper.CreateMap(Of Dominio.TipoInstituicaoCredora, TipoInstituicaoCredoraViewModel)()
        Mapper.CreateMap(Of TipoInstituicaoCredoraViewModel, Dominio.TipoInstituicaoCredora)()
    End Sub

    ''' <summary>
    ''' Dominio.PPAFornecedor keeps its address in a nested LocalExtra object, while the view model
    ''' holds the address as flat fields. Both directions therefore need explicit member rules
    ''' instead of plain name matching.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperFornecedor()
        ' Flattening: each of the five address fields (Bairro, Logradouro, Cidade, CEP, UF) is
        ' read from m.LocalExtra. For example, a supplier whose LocalExtra.CEP holds some value
        ' yields a view model whose CEP holds that same value. All other view-model members still
        ' map by name.
        Mapper.CreateMap(Of Dominio.PPAFornecedor, PPAFornecedorViewModel)() _
            .ForMember(Function(vm) vm.Bairro, Sub(map) map.MapFrom(Function(m) m.LocalExtra.Bairro)) _
            .ForMember(Function(vm) vm.Logradouro, Sub(map) map.MapFrom(Function(m) m.LocalExtra.Logradouro)) _
            .ForMember(Function(vm) vm.Cidade, Sub(map) map.MapFrom(Function(m) m.LocalExtra.Cidade)) _
            .ForMember(Function(vm) vm.CEP, Sub(map) map.MapFrom(Function(m) m.LocalExtra.CEP)) _
            .ForMember(Function(vm) vm.UF, Sub(map) map.MapFrom(Function(m) m.LocalExtra.UF))

        ' Unflattening: the destination's LocalExtra is set to a new Dominio.LocalExtra built from
        ' the view model, so any LocalExtra members not listed here stay at their defaults in that
        ' new object. Besides the five address fields, it copies cdFornecedor into
        ' CodigoFornecedor and cdUnidadeGestora into CodigoUnidadeGestora, so the nested record
        ' carries the supplier and unit codes too. If the view model leaves those codes empty, the
        ' new LocalExtra gets them empty as well.
        Mapper.CreateMap(Of PPAFornecedorViewModel, Dominio.PPAFornecedor)() _
            .ForMember(Function(m) m.LocalExtra, Sub(map) map.MapFrom(Function(vm) New Dominio.LocalExtra With {
                .Bairro = vm.Bairro,
                .CEP = vm.CEP,
                .Cidade = vm.Cidade,
                .CodigoFornecedor = vm.cdFornecedor,
                .CodigoUnidadeGestora = vm.cdUnidadeGestora,
                .Logradouro = vm.Logradouro,
                .UF = vm.UF
                }))
    End Sub

    Public Shared Sub InicializarAutoMapperMunicipio()
        Mapper.CreateMap(Of Dominio.Municipio, MunicipioViewModel)()
        Mapper.CreateMap(Of MunicipioViewModel, Dominio.Municipio)()
    End Sub

    Public Shared Sub InicializarAutoMapperBairro()
        Mapper.CreateMap(Of Dominio.Bairro, BairroViewModel)()
        Mapper.CreateMap(Of BairroViewModel, Dominio.Bairro)()
    End Sub

    ''' <summary>
    ''' The method name omits the PPA prefix and the Configuracoes suffix of the types it maps;
    ''' search by the type names when looking for this pair.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperLancamentoPadronizado()
        Mapper.CreateMap(Of Dominio.PPALancamentoPadronizadoConfiguracoes, PPALancamentoPadronizadoConfiguracoesViewModel)()
        Mapper.CreateMap(Of PPALancamentoPadronizadoConfiguracoesViewModel, Dominio.PPALancamentoPadronizadoConfiguracoes)()
    End Sub

    Public Shared Sub InicializarAutoMapperObjetivoDesenvolvimentoSustentavel()
        Mapper.CreateMap(Of Dominio.ObjetivoDesenvolvimentoSustentavel, ObjetivoDesenvolvimentoSustentavelViewModel)()
        Mapper.CreateMap(Of ObjetivoDesenvolvimentoSustentavelViewModel, Dominio.ObjetivoDesenvolvimentoSustentavel)()
    End Sub

    Public Shared Sub InicializarAutoMapperMetaDesenvolvimentoSustentavel()
        Mapper.CreateMap(Of Dominio.MetaDesenvolvimentoSustentavel, MetaDesenvolvimentoSustentavelViewModel)()
        Mapper.CreateMap(Of MetaDesenvolvimentoSustentavelViewModel, Dominio.MetaDesenvolvimentoSustentavel)()

    End Sub

    Public Shared Sub InicializarAutoMapperPPAProgramaObjetivoMeta()
        Mapper.CreateMap(Of Dominio.PPAProgramaObjetivoMeta, PPAPRogramaObjetivoMetaViewModel)()
        Mapper.CreateMap(Of PPAPRogramaObjetivoMetaViewModel, Dominio.PPAProgramaObjetivoMeta)()
    End Sub

    Public Shared Sub InicializarAutoMapperPessoa()
        Mapper.CreateMap(Of Dominio.PPAPessoa, PPAPessoaViewModel)()
        Mapper.CreateMap(Of PPAPessoaViewModel, Dominio.PPAPessoa)()
    End Sub

    Public Shared Sub InicializarAutoMapperDespesa()
        Mapper.CreateMap(Of DespesaViewModel, Dominio.Despesa)()

        Mapper.CreateMap(Of Dominio.Despesa, DespesaViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperEmpenho()
        Mapper.CreateMap(Of Dominio.Empenho, EmpenhoViewModel)()
        Mapper.CreateMap(Of EmpenhoViewModel, Dominio.Empenho)()
    End Sub

    Public Shared Sub InicializarAutoMapperIntegracaoGestaoDocumentos()
        Mapper.CreateMap(Of Dominio.IntegracaoGestaoDocumentos, IntegracaoGestaoDocumentosViewModel)()
        Mapper.CreateMap(Of IntegracaoGestaoDocumentosViewModel, Dominio.IntegracaoGestaoDocumentos)()
    End Sub

    Public Shared Sub InicializarAutoMapperQuerySaldoDespesa()
        Mapper.CreateMap(Of QuerySaldoDespesaViewModel, Dominio.QuerySaldoDespesa)()
        Mapper.CreateMap(Of Dominio.QuerySaldoDespesa, QuerySaldoDespesaViewModel)()
    End Sub

    ''' <summary>
    ''' Besides both single-entity directions, a list map from entity lists to view-model lists is
    ''' registered. The reverse list direction is not configured here.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperUnidadeGestora()
        Mapper.CreateMap(Of UnidadeGestoraViewModel, Dominio.UnidadeGestora)()
        Mapper.CreateMap(Of Dominio.UnidadeGestora, UnidadeGestoraViewModel)()
        Mapper.CreateMap(Of List(Of Dominio.UnidadeGestora), List(Of UnidadeGestoraViewModel))()
    End Sub

    ''' <summary>
    ''' This method, together with InicializaAutoMapperValoresEmpenho,
    ''' InicializaAutoMapperFonteRecurso and InicializaAutoMapperFonteDestinacao, uses the
    ''' Inicializa prefix rather than Inicializar. A caller must use each exact spelling.
    ''' </summary>
    Public Shared Sub InicializaAutoMapperCodigoAplicacao()
        Mapper.CreateMap(Of CodigoAplicacaoViewModel, Dominio.CodigoAplicacao)()
        Mapper.CreateMap(Of Dominio.CodigoAplicacao, CodigoAplicacaoViewModel)()
    End Sub

    Public Shared Sub InicializaAutoMapperValoresEmpenho()
        Mapper.CreateMap(Of ValoresEmpenhoViewModel, Dominio.ValoresEmpenho)()
        Mapper.CreateMap(Of Dominio.ValoresEmpenho, ValoresEmpenhoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperGrupoNaturezaReceita()
        Mapper.CreateMap(Of GrupoNaturezaReceitaViewModel, Dominio.GrupoNaturezaReceita)()
        Mapper.CreateMap(Of Dominio.GrupoNaturezaReceita, GrupoNaturezaReceitaViewModel)()
    End Sub

    Public Shared Sub InicializaAutoMapperFonteRecurso()
        Mapper.CreateMap(Of FonteRecursoViewModel, Dominio.FonteRecurso)()
        Mapper.CreateMap(Of Dominio.FonteRecurso, FonteRecursoViewModel)()
    End Sub

    Public Shared Sub InicializaAutoMapperFonteDestinacao()
        Mapper.CreateMap(Of FonteDestinacaoViewModel, Dominio.FonteDestinacao)()
        Mapper.CreateMap(Of Dominio.FonteDestinacao, FonteDestinacaoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperMovimentoIntegracaoPedidoLC()
        Mapper.CreateMap(Of MovimentoIntegracaoPedidoLCViewModel, Dominio.MovimentoIntegracaoPedidoLC)()
        Mapper.CreateMap(Of Dominio.MovimentoIntegracaoPedidoLC, MovimentoIntegracaoPedidoLCViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperBloqueioFornecedor()
        Mapper.CreateMap(Of BloqueioFornecedorViewModel, Dominio.BloqueioFornecedor)()
        Mapper.CreateMap(Of Dominio.BloqueioFornecedor, BloqueioFornecedorViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperGrupoCodigoAplicacao()
        Mapper.CreateMap(Of GrupoCodigoAplicacaoViewModel, Dominio.GrupoCodigoAplicacao)()
        Mapper.CreateMap(Of Dominio.GrupoCodigoAplicacao, GrupoCodigoAplicacaoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperGrupoFonteRecurso()
        Mapper.CreateMap(Of GrupoFonteRecursoViewModel, Dominio.GrupoFonteRecurso)()
        Mapper.CreateMap(Of Dominio.GrupoFonteRecurso, GrupoFonteRecursoViewModel)()
    End Sub


    Public Shared Sub InicializarAutoMapperTipoLicitacao()
        Mapper.CreateMap(Of TipoLicitacaoViewModel, Dominio.TipoLicitacao)()
        Mapper.CreateMap(Of Dominio.TipoLicitacao, TipoLicitacaoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperTipoDocumento()
        Mapper.CreateMap(Of TipoDocumentoViewModel, Dominio.TipoDocumento)()
        Mapper.CreateMap(Of Dominio.TipoDocumento, TipoDocumentoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperOrgaoUnidade()
        Mapper.CreateMap(Of OrgaoUnidadeViewModel, Dominio.OrgaoUnidade)()
        Mapper.CreateMap(Of Dominio.OrgaoUnidade, OrgaoUnidadeViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperNaturezaDespesa()
        Mapper.CreateMap(Of NaturezaDespesaViewModel, Dominio.NaturezaDespesa)()
        Mapper.CreateMap(Of Dominio.NaturezaDespesa, NaturezaDespesaViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperOpcaoSimNao()
        Mapper.CreateMap(Of OpcaoSimNaoViewModel, Dominio.OpcaoSimNao)()
        Mapper.CreateMap(Of Dominio.OpcaoSimNao, OpcaoSimNaoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperContaContabil()
        Mapper.CreateMap(Of ContaContabilViewModel, Dominio.ContaContabil)()
        Mapper.CreateMap(Of Dominio.ContaContabil, ContaContabilViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperContaCorrenteFornecedor()
        Mapper.CreateMap(Of ContaCorrenteFornecedorViewModel, Dominio.ContaCorrenteFornecedor)()
        Mapper.CreateMap(Of Dominio.ContaCorrenteFornecedor, ContaCorrenteFornecedorViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperTipoContratacao()
        Mapper.CreateMap(Of TipoContratacaoViewModel, Dominio.TipoContratacao)()
        Mapper.CreateMap(Of Dominio.TipoContratacao, TipoContratacaoViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperBanco()
        Mapper.CreateMap(Of Dominio.Banco, BancoViewModel)()
        Mapper.CreateMap(Of BancoViewModel, Dominio.Banco)()
    End Sub

    Public Shared Sub InicializarAutoMapperAgencia()
        Mapper.CreateMap(Of Dominio.Agencia, AgenciaViewModel)()
        Mapper.CreateMap(Of AgenciaViewModel, Dominio.Agencia)()
    End Sub

    ''' <summary>
    ''' The method name mentions ConfiguracaoAssinatura, but the types it maps are
    ''' ConfiguracaoAssinaturaAssinante and its view model.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperConfiguracaoAssinatura()
        Mapper.CreateMap(Of ConfiguracaoAssinaturaAssinanteViewModel, Dominio.ConfiguracaoAssinaturaAssinante)()
        Mapper.CreateMap(Of Dominio.ConfiguracaoAssinaturaAssinante, ConfiguracaoAssinaturaAssinanteViewModel)()
    End Sub

    Public Shared Sub InicializarAutoMapperAssinante()
        Mapper.CreateMap(Of AssinanteViewModel, Dominio.Assinante)()
        Mapper.CreateMap(Of Dominio.Assinante, AssinanteViewModel)()
    End Sub

    ''' <summary>
    ''' The view model is named TipoDespesaRPPS while the entity is Dominio.TipodeDespesaRPPS. Type
    ''' names need not match for CreateMap, and members still pair by their own names under the
    ''' default conventions.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperTipoDespesaRPPS()
        Mapper.CreateMap(Of TipoDespesaRPPSViewModel, Dominio.TipodeDespesaRPPS)()
        Mapper.CreateMap(Of Dominio.TipodeDespesaRPPS, TipoDespesaRPPSViewModel)()
    End Sub

    ''' <summary>
    ''' The entity stores contract integration as a Dominio.StatusIntegracaoContrato value, while
    ''' the view model exposes it as IntegracaoContratosAtiva. Each direction converts between the
    ''' two with its own rule.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperParametrosIntegracaoLC()
        ' To the view model, the flag is True only when StatusIntegracaoContratos equals Ativo.
        ' Inativo, or any other value the enumeration holds, gives False.
        Mapper.CreateMap(Of Dominio.ParametrosIntegracaoLC, ParametrosIntegracaoLCViewModel)() _
        .ForMember(Function(dest) dest.IntegracaoContratosAtiva, _
                    Sub(map) map.MapFrom( _
                    Function(src) src.StatusIntegracaoContratos = Dominio.StatusIntegracaoContrato.Ativo))

        ' Back to the entity, True becomes Ativo and anything else becomes Inativo, so these two
        ' are the only statuses this map produces. Example: an entity at Inativo maps to False and
        ' back to Inativo. A status other than Ativo or Inativo would also come back as Inativo,
        ' so that round trip does not keep it.
        Mapper.CreateMap(Of ParametrosIntegracaoLCViewModel, Dominio.ParametrosIntegracaoLC)() _
        .ForMember(Function(dest) dest.StatusIntegracaoContratos, _
                    Sub(map) map.MapFrom( _
                     Function(src) If(src.IntegracaoContratosAtiva = True, _
                                     Dominio.StatusIntegracaoContrato.Ativo, _
                                     Dominio.StatusIntegracaoContrato.Inativo)))
    End Sub

    Public Shared Sub InicializarAutoMapperParametroIntegracaoContratos()
        Mapper.CreateMap(Of Dominio.ParametroIntegracaoContrato, ParametroIntegracaoContratoViewModel)()
        Mapper.CreateMap(Of ParametroIntegracaoContratoViewModel, Dominio.ParametroIntegracaoContrato)()
    End Sub

    Public Shared Sub InicializarAutoMapperPostoAtendimento()
        Mapper.CreateMap(Of Dominio.PostoAtendimento, PostoAtendimentoViewModel)()
        Mapper.CreateMap(Of PostoAtendimentoViewModel, Dominio.PostoAtendimento)()
    End Sub

    Public Shared Sub InicializarAutoMapperAgenciaBacen()
        Mapper.CreateMap(Of Dominio.AgenciaBacen, AgenciaBacenViewModel)()
        Mapper.CreateMap(Of AgenciaBacenViewModel, Dominio.AgenciaBacen)()
    End Sub

    Public Shared Sub InicializarAutoMapperMoeda()
        Mapper.CreateMap(Of Dominio.Moeda, MoedaViewModel)()
        Mapper.CreateMap(Of MoedaViewModel, Dominio.Moeda)()
    End Sub

    Public Shared Sub InicializarAutoMapperCotacaoMoeda()
        Mapper.CreateMap(Of Dominio.CotacaoMoeda, CotacaoMoedaViewModel)()
        Mapper.CreateMap(Of CotacaoMoedaViewModel, Dominio.CotacaoMoeda)()
    End Sub

    Public Shared Sub InicializarAutoMapperAtividadeFornecedor()
        Mapper.CreateMap(Of Dominio.PPAAtividadeFornecedor, PPAAtividadeFornecedorViewModel)()
        Mapper.CreateMap(Of PPAAtividadeFornecedorViewModel, Dominio.PPAAtividadeFornecedor)()
    End Sub

    Public Shared Sub InicializarAutoMapperElencoPadrao()
        Mapper.CreateMap(Of ElencoPadraoViewModel, Dominio.ElencoPadrao)()

        Mapper.CreateMap(Of Dominio.ElencoPadrao, ElencoPadraoViewModel)()

    End Sub

    ''' <summary>
    ''' Entity and view model map both ways. A list map is added only from view-model lists to
    ''' entity lists; the opposite list direction has no explicit map here.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAjusteMetodologico()
        Mapper.CreateMap(Of Dominio.AjusteMetodologico, AjusteMetodologicoViewModel)()

        Mapper.CreateMap(Of AjusteMetodologicoViewModel, Dominio.AjusteMetodologico)()

        Mapper.CreateMap(Of List(Of AjusteMetodologicoViewModel), List(Of Dominio.AjusteMetodologico))()
    End Sub

    ''' <summary>
    ''' This method is declared Friend instead of Public, so only code in the same assembly can run
    ''' this registration. Unlike the others, its name also lacks the AutoMapper part.
    ''' </summary>
    Friend Shared Sub InicializarDocumentoLiquidacao()
        Mapper.CreateMap(Of DocumentoLiquidacaoViewModel, Dominio.DocumentoLiquidacao)()

        Mapper.CreateMap(Of Dominio.DocumentoLiquidacao, DocumentoLiquidacaoViewModel)()
    End Sub

#End Region

    ''' <summary>
    ''' The methods from here to the end sit outside the Service region but follow the same two-way
    ''' pattern. The region only groups source text and has no effect at run time.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperTransmissaoEFDReinf()
        Mapper.CreateMap(Of Dominio.TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)()
        Mapper.CreateMap(Of TransmissaoEFDReinfViewModel, Dominio.TransmissaoEFDReinf)()
    End Sub

    Public Shared Sub InicializarAutoMapperPrestacaoContaAdiantamento()
        Mapper.CreateMap(Of Dominio.PrestacaoContaAdiantamento, PrestacaoContaAdiantamentoViewModel)()
        Mapper.CreateMap(Of PrestacaoContaAdiantamentoViewModel, Dominio.PrestacaoContaAdiantamento)()
    End Sub
    ''' <summary>
    ''' Like every other pair here, this registration must have run before any
    ''' ConfiguracaoFormulario conversion through the shared Mapper.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperConfiguracaoFormulario()
        Mapper.CreateMap(Of Dominio.ConfiguracaoFormulario, ConfiguracaoFormularioViewModel)()
        Mapper.CreateMap(Of ConfiguracaoFormularioViewModel, Dominio.ConfiguracaoFormulario)()
    End Sub

End Class
