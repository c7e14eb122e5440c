' Registers AutoMapper maps in both directions between each PL domain entity and its screen model,
' through the static Mapper. The maps therefore become global configuration shared by every
' caller. Each Inicializar method stands alone, and it must have run before any Mapper.Map between
' its pair of types. InicializarAutoMapperFundamentoLegal is the only one that also registers
' other maps: the Ementa pair, and the unit maps of the common application layer.
Imports AutoMapper

''' <summary>
''' Mapeamentos (de/para) entre as entidades do PL (GARMETIX.Financeira.PL.Dominio) e os modelos das
''' telas, que cada serviço registra no seu construtor.
''' </summary>
Public Class AutoMapperConfig

    ''' <summary>
    ''' Both directions are registered, so a screen model can be built from the entity and an edited
    ''' model can be written back. Members are paired by AutoMapper's name convention, since no
    ''' member is configured by hand.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperAvaliacaoMetaFisica()
        Mapper.CreateMap(Of Dominio.AvaliacaoMetaFisica, AvaliacaoMetaFisicaViewModel)()
        Mapper.CreateMap(Of AvaliacaoMetaFisicaViewModel, Dominio.AvaliacaoMetaFisica)()
    End Sub

    Public Shared Sub InicializarAutoMapperAvaliacaoPrograma()
        Mapper.CreateMap(Of Dominio.AvaliacaoPrograma, AvaliacaoProgramaViewModel)()
        Mapper.CreateMap(Of AvaliacaoProgramaViewModel, Dominio.AvaliacaoPrograma)()
    End Sub

    Public Shared Sub InicializarAutoMapperAvaliacaoSituacaoPrograma()
        Mapper.CreateMap(Of Dominio.AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)()
        Mapper.CreateMap(Of AvaliacaoSituacaoProgramaViewModel, Dominio.AvaliacaoSituacaoPrograma)()
    End Sub

    ''' <summary>
    ''' Named after the credit-limit control screen, not after its type: it maps CodigoExclusao, the
    ''' exclusion codes of that control.
    ''' </summary>
    Public Shared Sub InicializarControleLimiteCreditoAdicional()
        Mapper.CreateMap(Of Dominio.CodigoExclusao, CodigoExclusaoViewModel)()
        Mapper.CreateMap(Of CodigoExclusaoViewModel, Dominio.CodigoExclusao)()
    End Sub

    Public Shared Sub InicializarAutoMapperDefinicaoMetasFisicasEstagio()
        Mapper.CreateMap(Of Dominio.DefinicaoMetasFisicasEstagio, DefinicaoMetasFisicasEstagioViewModel)()
        Mapper.CreateMap(Of DefinicaoMetasFisicasEstagioViewModel, Dominio.DefinicaoMetasFisicasEstagio)()
    End Sub

    Public Shared Sub InicializarAutoMapperDefinicaoMetasFisicasValor()
        Mapper.CreateMap(Of Dominio.DefinicaoMetasFisicasValor, DefinicaoMetasFisicasValorViewModel)()
        Mapper.CreateMap(Of DefinicaoMetasFisicasValorViewModel, Dominio.DefinicaoMetasFisicasValor)()
    End Sub

    Public Shared Sub InicializarAutoMapperDespesaPorFuncoesOCDE()
        Mapper.CreateMap(Of Dominio.DespesaPorFuncoesOCDE, DespesaPorFuncoesOCDEViewModel)()
        Mapper.CreateMap(Of DespesaPorFuncoesOCDEViewModel, Dominio.DespesaPorFuncoesOCDE)()
    End Sub

    ''' <summary>
    ''' The same Ementa pair is also registered by InicializarAutoMapperFundamentoLegal, so either
    ''' call provides the Ementa maps.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperEmenta()
        Mapper.CreateMap(Of Dominio.Ementa, EmentaViewModel)()
        Mapper.CreateMap(Of EmentaViewModel, Dominio.Ementa)()
    End Sub

    Public Shared Sub InicializarAutoMapperFundamentoLegal()
        Mapper.CreateMap(Of Dominio.FundamentoLegal, FundamentoLegalViewModel)()
        Mapper.CreateMap(Of FundamentoLegalViewModel, Dominio.FundamentoLegal)()
        ' Registers the Ementa pair again, repeating InicializarAutoMapperEmenta, so callers of
        ' this method need not call that one as well.
        Mapper.CreateMap(Of Dominio.Ementa, EmentaViewModel)()
        Mapper.CreateMap(Of EmentaViewModel, Dominio.Ementa)()
        ' The name is fully qualified because, inside this class, the bare AutoMapperConfig would
        ' resolve to this class itself. This class has no unit-gestora method; the call reaches
        ' the common application's class of the same name.
        GARMETIX.Financeira.Aplicacao.AutoMapperConfig.InicializarAutoMapperUnidadeGestora()
    End Sub

    Public Shared Sub InicializarAutoMapperLDODefinicaoProjAtividade()
        Mapper.CreateMap(Of Dominio.LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeViewModel)()
        Mapper.CreateMap(Of LDODefinicaoProjAtividadeViewModel, Dominio.LDODefinicaoProjAtividade)()
    End Sub

    ''' <summary>
    ''' Only the NaturezaReceita pair. The fonte-recurso restriction pair below needs its own call.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperNaturezaReceita()
        Mapper.CreateMap(Of Dominio.NaturezaReceita, NaturezaReceitaViewModel)()
        Mapper.CreateMap(Of NaturezaReceitaViewModel, Dominio.NaturezaReceita)()
    End Sub

    Public Shared Sub InicializarAutoMapperNaturezaReceitaRestricaoFonteRecurso()
        Mapper.CreateMap(Of Dominio.NaturezaReceitaRestricaoFonteRecurso, NaturezaReceitaRestricaoFonteRecursoViewModel)()
        Mapper.CreateMap(Of NaturezaReceitaRestricaoFonteRecursoViewModel, Dominio.NaturezaReceitaRestricaoFonteRecurso)()
    End Sub

    Public Shared Sub InicializarAutoMapperPPADefinicaoProjAtividade()
        Mapper.CreateMap(Of Dominio.PPADefinicaoProjAtividade, PPADefinicaoProjAtividadeViewModel)()
        Mapper.CreateMap(Of PPADefinicaoProjAtividadeViewModel, Dominio.PPADefinicaoProjAtividade)()
    End Sub

    Public Shared Sub InicializarAutoMapperReceita()
        Mapper.CreateMap(Of Dominio.Receita, ReceitaViewModel)()
        Mapper.CreateMap(Of ReceitaViewModel, Dominio.Receita)()
    End Sub

    Public Shared Sub InicializarAutoMapperScOrcamentoTce()
        Mapper.CreateMap(Of Dominio.ScOrcamentoTce, ScOrcamentoTceViewModel)()
        Mapper.CreateMap(Of ScOrcamentoTceViewModel, Dominio.ScOrcamentoTce)()
    End Sub

    Public Shared Sub InicializarAutoMapperTextoJuridico()
        Mapper.CreateMap(Of Dominio.TextoJuridico, TextoJuridicoViewModel)()
        Mapper.CreateMap(Of TextoJuridicoViewModel, Dominio.TextoJuridico)()
    End Sub

    Public Shared Sub InicializarAutoMapperTextoJuridicoArquivo()
        Mapper.CreateMap(Of Dominio.TextoJuridicoArquivo, TextoJuridicoArquivoViewModel)()
        Mapper.CreateMap(Of TextoJuridicoArquivoViewModel, Dominio.TextoJuridicoArquivo)()
    End Sub

    Public Shared Sub InicializarAutoMapperTextoJuridicoPublicidade()
        Mapper.CreateMap(Of Dominio.TextoJuridicoPublicidade, TextoJuridicoPublicidadeViewModel)()
        Mapper.CreateMap(Of TextoJuridicoPublicidadeViewModel, Dominio.TextoJuridicoPublicidade)()
    End Sub

    Public Shared Sub InicializarAutoMapperTipoFundamentoLegal()
        Mapper.CreateMap(Of Dominio.TipoFundamentoLegal, TipoFundamentoLegalViewModel)()
        Mapper.CreateMap(Of TipoFundamentoLegalViewModel, Dominio.TipoFundamentoLegal)()
    End Sub

    ''' <summary>
    ''' Like every map here, it has no member configuration. Properties whose names differ between
    ''' entity and model are left unmapped.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperValoresMovimento()
        Mapper.CreateMap(Of Dominio.ValoresMovimento, ValoresMovimentoViewModel)()
        Mapper.CreateMap(Of ValoresMovimentoViewModel, Dominio.ValoresMovimento)()
    End Sub

End Class
