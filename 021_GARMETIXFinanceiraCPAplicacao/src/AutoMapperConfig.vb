' Registers AutoMapper conversions between domain entities or DTOs of the financial CP module and
' their application view models, using the library's static Mapper configuration. Each public Sub
' sets up the maps for one feature and is independent of the others. A Sub must run before any
' Mapper.Map call for the pairs it registers. Most maps rely on AutoMapper's convention of
' matching properties by name, and TermoAditivoContrato is the only pair with explicit member
' rules. Most features register both directions so view models can be read from and written back
' to the domain, but a few register only domain-to-view.
Imports AutoMapper
Imports GARMETIX.Financeira.Dominio
Public Class AutoMapperConfig

    Public Shared Sub InicializarAutoMapperContabilizacaoReceita()

        ' Only the domain-to-view direction is registered, so this initializer supports displaying
        ' receita accounting records, not building the domain object from a view model.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ContabilizacaoReceita, ContabilizacaoReceitaViewModel)()


    End Sub

    Public Shared Sub InicializarAutoMapperContabilizacaoDespesa()

        ' One-way like the receita map above: only domain-to-view conversion is configured here.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ContabilizacaoDespesa, ContabilizacaoDespesaViewModel)()


    End Sub

    Public Shared Sub InicializarAutoMapperJustificativaEmpenho()

        ' Both directions are registered. Each CreateMap call is a separate, independent mapping,
        ' so the reverse map has to be declared explicitly.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.JustificativaEmpenho, JustificativaEmpenhoViewModel)()
        Mapper.CreateMap(Of JustificativaEmpenhoViewModel, GARMETIX.Financeira.CP.Dominio.JustificativaEmpenho)()

    End Sub

    Public Shared Sub InicializarAutoMapperTipoJustificativaEmpenho()

        ' Domain-to-view only. No mapping from the view model back to TipoJustificativaEmpenho is
        ' configured by this Sub.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoJustificativaEmpenho, TipoJustificativaEmpenhoViewModel)()

    End Sub

    Public Shared Sub InicializarAutoMapperValoresDigitaveisPASEP()

        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ValoresDigitaveisPASEP, ValoresDigitaveisPASEPViewModel)()
        Mapper.CreateMap(Of ValoresDigitaveisPASEPViewModel, GARMETIX.Financeira.CP.Dominio.ValoresDigitaveisPASEP)()

    End Sub

    Public Shared Sub InicializarAutoMapperRelacaoContasBancarias()

        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.RelacaoContasBancarias, RelacaoContasBancariasViewModel)()
        Mapper.CreateMap(Of RelacaoContasBancariasViewModel, GARMETIX.Financeira.CP.Dominio.RelacaoContasBancarias)()

    End Sub

    Public Shared Sub InicializarAutoMapperTCEMGAnexo8Fundeb()

        ' The source is a DTO rather than an entity, and the view model's type name differs.
        ' AutoMapper pairs types only as given here and then matches their members by property
        ' name.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TCEMGAnexo8FundebDTO, TCEMGAnexo8FundebLancamentoViewModel)()
        Mapper.CreateMap(Of TCEMGAnexo8FundebLancamentoViewModel, GARMETIX.Financeira.CP.Dominio.TCEMGAnexo8FundebDTO)()

    End Sub

    Public Shared Sub InicializarAutoMapperTipoComplementoBancario()


        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoComplementoBancario, TipoComplementoBancarioViewModel)()
        Mapper.CreateMap(Of TipoComplementoBancarioViewModel, GARMETIX.Financeira.CP.Dominio.TipoComplementoBancario)()

    End Sub
    Public Shared Sub InicializarAutoMapperTipoTermoAditivoConvenio()


        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoTermoAditivoConvenio, TipoTermoAditivoConvenioViewModel)()
        Mapper.CreateMap(Of TipoTermoAditivoConvenioViewModel, GARMETIX.Financeira.CP.Dominio.TipoTermoAditivoConvenio)()

    End Sub


    Public Shared Sub InicializarAutoMapperTipoDocumentoFinanceiro()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoDocumentoFinanceiro, TipoDocumentoFinanceiroViewModel)()
        Mapper.CreateMap(Of TipoDocumentoFinanceiroViewModel, GARMETIX.Financeira.CP.Dominio.TipoDocumentoFinanceiro)()
    End Sub

    Public Shared Sub InicializarAutoMapperFonteRecursoDEPARA()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.FonteRecursoDEPARA, FonteRecursoDEPARAViewModel)()
        Mapper.CreateMap(Of FonteRecursoDEPARAViewModel, GARMETIX.Financeira.CP.Dominio.FonteRecursoDEPARA)()
    End Sub

    Public Shared Sub InicializarAutoMapperCampoGerador()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.CampoGerador, CampoGeradorViewModel)()
        Mapper.CreateMap(Of CampoGeradorViewModel, GARMETIX.Financeira.CP.Dominio.CampoGerador)()
    End Sub


    Public Shared Sub InicializarAutoMapperParametrosIntegracaoGP()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoGP, ParametrosIntegracaoGPViewModel)()
        Mapper.CreateMap(Of ParametrosIntegracaoGPViewModel, GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoGP)()
    End Sub

    Public Shared Sub InicializarAutoMapperParametrosIntegracaoPM()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoPM, ParametrosIntegracaoPMViewModel)()
        Mapper.CreateMap(Of ParametrosIntegracaoPMViewModel, GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoPM)()
    End Sub

    Public Shared Sub InicializarAutoMapperParametrosIntegracaoCM()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoCM, ParametrosIntegracaoCMViewModel)()
        Mapper.CreateMap(Of ParametrosIntegracaoCMViewModel, GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoCM)()
    End Sub

    Public Shared Sub InicializarAutoMapperParametrosIntegracaoPP()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoPP, ParametrosIntegracaoPPViewModel)()
        Mapper.CreateMap(Of ParametrosIntegracaoPPViewModel, GARMETIX.Financeira.CP.Dominio.ParametrosIntegracaoPP)()
    End Sub


    Public Shared Sub InicializarAutoMapperIntegracaoGPApropriacao()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.IntegracaoGPApropriacao, IntegracaoGPApropriacaoViewModel)()
        Mapper.CreateMap(Of IntegracaoGPApropriacaoViewModel, GARMETIX.Financeira.CP.Dominio.IntegracaoGPApropriacao)()
    End Sub

    Public Shared Sub InicializarAutoMapperIntegracaoGPApropriacaoContaContabil()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.IntegracaoGPApropriacaoContaContabil, IntegracaoGPApropriacaoContaContabilViewModel)()
        Mapper.CreateMap(Of IntegracaoGPApropriacaoContaContabilViewModel, GARMETIX.Financeira.CP.Dominio.IntegracaoGPApropriacaoContaContabil)()
    End Sub

    Public Shared Sub InicializarAutoMapperTipoConvenio()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoConvenio, TipoConvenioViewModel)()
        Mapper.CreateMap(Of TipoConvenioViewModel, GARMETIX.Financeira.CP.Dominio.TipoConvenio)()
    End Sub

    Public Shared Sub InicializarAutoMapperMovimentoIntegracaoGP()
        ' The view-to-domain map is declared before the domain-to-view one. The order has no
        ' effect because each CreateMap registers its own pair.
        Mapper.CreateMap(Of MovimentoIntegracaoGPViewModel, GARMETIX.Financeira.CP.Dominio.MovimentoIntegracaoGP)()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.MovimentoIntegracaoGP, MovimentoIntegracaoGPViewModel)()
    End Sub


    Public Shared Sub InicializarAutoMapperTermoAditivoContrato()
        ' Registers the saldo pair that belongs to termo aditivo, in both directions. This is
        ' separate from ContratoSaldo.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TermoAditivoContratoSaldo, TermoAditivoContratoSaldoViewModel)()
        Mapper.CreateMap(Of TermoAditivoContratoSaldoViewModel, GARMETIX.Financeira.CP.Dominio.TermoAditivoContratoSaldo)()

        ' Flattens the nested Contrato into three view-model fields: for example, Contrato.Numero
        ' becomes NumeroContrato and Contrato.Ano becomes AnoContrato. Erros is ignored, so the
        ' mapped view model keeps that member's default value instead of taking anything from the
        ' domain object.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TermoAditivoContrato, TermoAditivoContratoViewModel).ForMember(Function(m) m.NumeroContrato, Sub(map) map.MapFrom(Function(x) x.Contrato.Numero)).ForMember(Function(m) m.AnoContrato, Sub(map) map.MapFrom(Function(x) x.Contrato.Ano)).ForMember(Function(m) m.CodigoUnidadeGestora, Sub(map) map.MapFrom(Function(x) x.Contrato.CodigoUnidadeGestora)).ForMember(Function(m) m.Erros, Sub(map) map.Ignore())

        ' The reverse map rebuilds Contrato as a new instance filled only from AnoContrato,
        ' CodigoUnidadeGestora and NumeroContrato. Every other Contrato property keeps its
        ' default, so the result identifies the contract but does not carry its full data. Members
        ' not named here map by convention.
        Mapper.CreateMap(Of TermoAditivoContratoViewModel, GARMETIX.Financeira.CP.Dominio.TermoAditivoContrato).ForMember(Function(m) m.Contrato, Sub(map) map.MapFrom(Function(x) New GARMETIX.Financeira.CP.Dominio.Contrato With {.Ano = x.AnoContrato, .CodigoUnidadeGestora = x.CodigoUnidadeGestora, .Numero = x.NumeroContrato}))

    End Sub


    Public Shared Sub InicializarAutoMapperContrato()

        ' UnidadeGestora comes from the shared Financeira domain and Aplicacao namespaces, not
        ' from CP. It is registered in both directions together with Contrato, so one call to this
        ' Sub configures all types used by the contract feature.
        Mapper.CreateMap(Of GARMETIX.Financeira.Dominio.UnidadeGestora, GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel)()
        Mapper.CreateMap(Of GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel, GARMETIX.Financeira.Dominio.UnidadeGestora)()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.Contrato, ContratoViewModel)()
        Mapper.CreateMap(Of ContratoViewModel, GARMETIX.Financeira.CP.Dominio.Contrato)()

        ' Same shared-namespace pattern as UnidadeGestora, applied to PPAFornecedor and its view
        ' model.
        Mapper.CreateMap(Of GARMETIX.Financeira.Dominio.PPAFornecedor, GARMETIX.Financeira.Aplicacao.PPAFornecedorViewModel)()
        Mapper.CreateMap(Of GARMETIX.Financeira.Aplicacao.PPAFornecedorViewModel, GARMETIX.Financeira.Dominio.PPAFornecedor)()

        ' TipoContratacao maps are also registered in both directions from the shared namespaces.
        Mapper.CreateMap(Of GARMETIX.Financeira.Dominio.TipoContratacao, GARMETIX.Financeira.Aplicacao.TipoContratacaoViewModel)()
        Mapper.CreateMap(Of GARMETIX.Financeira.Aplicacao.TipoContratacaoViewModel, GARMETIX.Financeira.Dominio.TipoContratacao)()

        ' Maps contract movements in both directions, with properties matched by name.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ContratoMovimento, ContratoMovimentoViewModel)()
        Mapper.CreateMap(Of ContratoMovimentoViewModel, GARMETIX.Financeira.CP.Dominio.ContratoMovimento)()

        ' Registers the ContratoSaldo pair, which InicializarAutoMapperSaldoContrato also
        ' registers. Either Sub alone makes contract-balance mapping available.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ContratoSaldo, ContratoSaldoViewModel)()
        Mapper.CreateMap(Of ContratoSaldoViewModel, GARMETIX.Financeira.CP.Dominio.ContratoSaldo)()

    End Sub

    Public Shared Sub InicializarAutoMapperSaldoContrato()

        ' Registers only the ContratoSaldo pair, without the other contract maps, for callers that
        ' need balances alone.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ContratoSaldo, ContratoSaldoViewModel)()
        Mapper.CreateMap(Of ContratoSaldoViewModel, GARMETIX.Financeira.CP.Dominio.ContratoSaldo)()

    End Sub

    Public Shared Sub InicializarAutoMapperAnexo06Linha()
        ' Annex 06 lines and metas each get their own initializer, so a caller must invoke both
        ' Subs if it maps both types.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.Anexo06Linha, Anexo06LinhaViewModel)()
        Mapper.CreateMap(Of Anexo06LinhaViewModel, GARMETIX.Financeira.CP.Dominio.Anexo06Linha)()
    End Sub

    Public Shared Sub InicializarAutoMapperAnexo06Meta()
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.Anexo06Meta, Anexo06MetaViewModel)()
        Mapper.CreateMap(Of Anexo06MetaViewModel, GARMETIX.Financeira.CP.Dominio.Anexo06Meta)()
    End Sub

    Public Shared Sub InicializarAutoMapperItemEmpenho()

        ' Maps empenho items in both directions, with properties matched by name.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.ItemEmpenho, ItemEmpenhoViewModel)()
        Mapper.CreateMap(Of ItemEmpenhoViewModel, GARMETIX.Financeira.CP.Dominio.ItemEmpenho)()

    End Sub


    Public Shared Sub InicializarAutoMapperSiconfi_RREO_Anexo08()
        ' The DTO and view model are converted purely by property-name convention in both
        ' directions, with no custom member rules.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.Siconfi_RREO_Anexo08DTO, Siconfi_RREO_Anexo08ViewModel)()
        Mapper.CreateMap(Of Siconfi_RREO_Anexo08ViewModel, GARMETIX.Financeira.CP.Dominio.Siconfi_RREO_Anexo08DTO)()
    End Sub


    Public Shared Sub InicializarAutoMapperSiconfi_RREO_Anexo08_Sem_MSC()
        ' Registered apart from the Anexo08 pair above because the two use distinct DTO and
        ' view-model types. Calling one of these Subs does not configure the other.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.Siconfi_RREO_Anexo08_Sem_MSC_DTO, Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)()
        Mapper.CreateMap(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel, GARMETIX.Financeira.CP.Dominio.Siconfi_RREO_Anexo08_Sem_MSC_DTO)()
    End Sub


    Public Shared Sub InicializarAutoMapperTipoMeioTransporte()


        ' Maps transport-means types both ways. As with the other initializers, it must run before
        ' Mapper.Map is used for this pair.
        Mapper.CreateMap(Of GARMETIX.Financeira.CP.Dominio.TipoMeioTransporte, TipoMeioTransporteViewModel)()
        Mapper.CreateMap(Of TipoMeioTransporteViewModel, GARMETIX.Financeira.CP.Dominio.TipoMeioTransporte)()

    End Sub


End Class
