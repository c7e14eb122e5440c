/*
 * Registers AutoMapper maps from the program's outgoing record types (the ...DadosEnvio types and
 * RevisaoLancamentoCreditoTributarioEnvio) to the request types of eight web-service clients, one
 * source type to one destination type each. Every destination member whose name differs from its
 * source is named in a ForMember call. In every map, idRetorno and idRetornoSpecified are both
 * filled from source.Id. The class keeps no state: its maps exist only once the profile is part of
 * a MapperConfiguration, and after that callers convert records with Map.
 */
using AutoMapper;
using JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS;
using JALTENOR.AR.Transmissao.CadastroContribuinteWS;
using JALTENOR.AR.Transmissao.CadastroImobiliarioWS;
using JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS;
using JALTENOR.AR.Transmissao.DiarioArrecadacaoWS;
using JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS;
using JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS;
using JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS;
using JALTENOR.AR.Transmissao.Entidades;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// AutoMapper creates an instance of this Profile when it is added to a configuration, and the
    /// CreateMap calls run in the constructor at that point; the private Create methods are meant
    /// to be called only from that constructor.
    /// </summary>
    class DTOParaLeiauteTCE : Profile
    {
        /// <summary>
        /// The maps are the profile's own CreateMap calls, so they take effect in the configuration
        /// this profile is added to (the transmitters' mapper). The calls are independent, so
        /// their order does not matter.
        /// </summary>
        public DTOParaLeiauteTCE()
        {
            CreateCadastroContribuinte();
            CreateCadastroImobiliario();
            CreateCadastroPropriedadeImobiliaria();
            CreateLancamentoCreditosTributarios();
            CreateRevisoesLancamentoCreditosTributarios();
            CreateCreditosTributariosBaixar();
            CreateDiarioArrecadacao();
            CreateEstornosDiarioArrecadacao();

        }

        /// <summary>
        /// Every CreateMap below feeds both idRetorno and idRetornoSpecified from source.Id, so the
        /// Specified member comes from Id through AutoMapper's conversion and not from a flag of
        /// its own. Changing the type or meaning of Id therefore affects both members in all eight
        /// maps.
        /// </summary>
        private void CreateCadastroContribuinte()
        {
            // This is the only map that transforms a value inside the lambda: TipoContribuinte
            // passes through ToString, so codigoTipoPessoa receives its text form instead of
            // whatever AutoMapper's own conversion would produce. NumeroDocumento feeds
            // codigoCICContribuinte and NomeComplemento feeds nomeContribuinte. Because these
            // names share nothing, renaming either source property means editing the lambda here,
            // or the member goes unmapped.
            CreateMap<CadastroContribuinteDadosEnvio, cadastroContribuinte>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.numeroCadastroContribuinte, opts => opts.MapFrom(source => source.NumeroMatricula))
                .ForMember(dest => dest.codigoTipoPessoa, opts => opts.MapFrom(source => source.TipoContribuinte.ToString()))
                .ForMember(dest => dest.dataAtualizacaoCadastral, opts => opts.MapFrom(source => source.DataAtualizacao))
                .ForMember(dest => dest.codigoCICContribuinte, opts => opts.MapFrom(source => source.NumeroDocumento))
                .ForMember(dest => dest.nomeContribuinte, opts => opts.MapFrom(source => source.NomeComplemento))
                .ForMember(dest => dest.novoNumeroCadastroContribuinte, opts => opts.MapFrom(source => source.NovoNumeroMatricula))
                .ForMember(dest => dest.indicativoCadastroAtivo, opts => opts.MapFrom(source => source.CadastroAtivo));
                
        }

        private void CreateCadastroImobiliario()
        {
            // Sixteen destination members are set explicitly. Apart from the Id pair, most differ
            // from their source only in casing, and the one real rename is AreaTerritorial to
            // areaTerritorialTotalImovel. novoNumeroInscricaoImobiliaria sits beside
            // numeroInscricaoImobiliaria in the same record, just as
            // novoNumeroCadastroContribuinte does in the contributor map.
            CreateMap<CadastroImobiliarioDadosEnvio, cadastroImobiliario>()
               .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
               .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
               .ForMember(dest => dest.numeroInscricaoImobiliaria, opts => opts.MapFrom(source => source.NumeroInscricaoImobiliaria))
               .ForMember(dest => dest.dataAtualizacaoCadastral, opts => opts.MapFrom(source => source.DataAtualizacaoCadastral))
               .ForMember(dest => dest.codigoTipoUtilizacaoImovel, opts => opts.MapFrom(source => source.CodigoTipoUtilizacaoImovel))
               .ForMember(dest => dest.areaTerritorialTotalImovel, opts => opts.MapFrom(source => source.AreaTerritorial))
               .ForMember(dest => dest.fracaoIdeal, opts => opts.MapFrom(source => source.FracaoIdeal))
               .ForMember(dest => dest.areaEdificadaImovel, opts => opts.MapFrom(source => source.AreaEdificadaImovel))
               .ForMember(dest => dest.codigoTipoImovel, opts => opts.MapFrom(source => source.CodigoTipoImovel))
               .ForMember(dest => dest.valorVenalImovel, opts => opts.MapFrom(source => source.ValorVenalImovel))
               .ForMember(dest => dest.descricaoLogradouroImovel, opts => opts.MapFrom(source => source.DescricaoLogradouroImovel))
               .ForMember(dest => dest.numeroImovel, opts => opts.MapFrom(source => source.NumeroImovel))
               .ForMember(dest => dest.bairroImovel, opts => opts.MapFrom(source => source.BairroImovel))
               .ForMember(dest => dest.complementoEnderecoImovel, opts => opts.MapFrom(source => source.ComplementoEnderecoImovel))
               .ForMember(dest => dest.cepImovel, opts => opts.MapFrom(source => source.CepImovel))
               .ForMember(dest => dest.novoNumeroInscricaoImobiliaria, opts => opts.MapFrom(source => source.NovoNumeroInscricaoImobiliaria));
        }

        private void CreateCadastroPropriedadeImobiliaria()
        {
            // The destination joins the two register keys. numeroInscricaoImobiliaria is read the
            // same way as in the property map. numeroCadastroContribuinte is read here from
            // MatriculaContribuinte, whereas the contributor map reads it from NumeroMatricula and
            // the launch map from NumeroMatriculaContribuinte. One destination field name is
            // therefore fed by three differently named sources.
            CreateMap<CadastroPropriedadeImobiliariaDadosEnvio, cadastroPropriedadeImobiliaria>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.numeroInscricaoImobiliaria, opts => opts.MapFrom(source => source.NumeroInscricaoImobiliaria))
                .ForMember(dest => dest.numeroCadastroContribuinte, opts => opts.MapFrom(source => source.MatriculaContribuinte))
                .ForMember(dest => dest.dataAlteracaoTitularidade, opts => opts.MapFrom(source => source.DataAlteracaoTitularidade))
                .ForMember(dest => dest.codigoTipoCondicaoContribuinte, opts => opts.MapFrom(source => source.CondicaoImovelOuProprietario));
        }

        private void CreateLancamentoCreditosTributarios()
        {
            // anoLancamentoCreditoTributario and codigoLancamentoCreditoTributario, from
            // AnoLancamento and CodigoLancamento, are the pair that the revision, write-off and
            // daily collection maps also fill. Those records thus point to a launch by year and
            // code. This map also carries the property and contributor keys, which ties the launch
            // to the register records.
            CreateMap<LancamentoCreditoTributarioDadosEnvio, lancamentoCreditoTributario>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.anoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.AnoLancamento))
                .ForMember(dest => dest.codigoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.CodigoLancamento))
                .ForMember(dest => dest.codigoTipoCreditoTributario, opts => opts.MapFrom(source => source.CodigoTipoCredito))
                .ForMember(dest => dest.codigoTipoOperacaoCreditoTributario, opts => opts.MapFrom(source => source.CodigoTipoOperacao))
                .ForMember(dest => dest.dataLancamentoCreditoTributario, opts => opts.MapFrom(source => source.DataLancamento))
                .ForMember(dest => dest.anoMesCompetenciaCreditoTributario, opts => opts.MapFrom(source => source.AnoMesCompetencia))
                .ForMember(dest => dest.numeroInscricaoImobiliaria, opts => opts.MapFrom(source => source.NumeroInscricaoImobiliaria))
                .ForMember(dest => dest.numeroCadastroContribuinte, opts => opts.MapFrom(source => source.NumeroMatriculaContribuinte))
                .ForMember(dest => dest.valorLancamentoCreditoTributario, opts => opts.MapFrom(source => source.ValorLancamento));
        }

        private void CreateRevisoesLancamentoCreditosTributarios()
        {
            // The source type here is RevisaoLancamentoCreditoTributarioEnvio, which has no
            // DadosEnvio suffix, unlike the other maps. The destination takes the launch's year
            // and code plus its own codigoSequencialRevisao. The revised amount comes from
            // ValorOperacaoRevisao, and IndicativoReducaoLancamentoCreditoTributario is one of the
            // few members whose source and destination names match apart from casing.
            CreateMap<RevisaoLancamentoCreditoTributarioEnvio, revisaoLancamentoCreditoTributario>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.anoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.AnoLancamento))
                .ForMember(dest => dest.codigoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.CodigoLancamento))
                .ForMember(dest => dest.codigoSequencialRevisao, opts => opts.MapFrom(source => source.CodigoSequencialRevisao))
                .ForMember(dest => dest.dataRevisaoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.DataRevisao))
                .ForMember(dest => dest.valorRevisaoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.ValorOperacaoRevisao))
                .ForMember(dest => dest.indicativoReducaoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.IndicativoReducaoLancamentoCreditoTributario))
                .ForMember(dest => dest.motivoRevisaoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.MotivoRevisao));
        }

        private void CreateCreditosTributariosBaixar()
        {
            // The write-off record reuses the launch's year and code pair and adds
            // codigoSequencialBaixa. TipoBaixa feeds codigoTipoBaixaCreditoTributario and
            // ValorOperacaoBaixa feeds valorBaixaCreditoTributario. IndicativoEstornoBaixa is
            // copied as is, with no conversion in the lambda.
            CreateMap<BaixaCreditosTributariosDadosEnvio, baixaCreditoTributario>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.anoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.AnoLancamento))
                .ForMember(dest => dest.codigoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.CodigoLancamento))
                .ForMember(dest => dest.codigoSequencialBaixa, opts => opts.MapFrom(source => source.CodigoSequencialBaixa))
                .ForMember(dest => dest.dataBaixaCreditoTributario, opts => opts.MapFrom(source => source.DataBaixa))
                .ForMember(dest => dest.codigoTipoBaixaCreditoTributario, opts => opts.MapFrom(source => source.TipoBaixa))
                .ForMember(dest => dest.valorBaixaCreditoTributario, opts => opts.MapFrom(source => source.ValorOperacaoBaixa))
                .ForMember(dest => dest.indicativoEstornoBaixaCreditoTributario, opts => opts.MapFrom(source => source.IndicativoEstornoBaixa))
                .ForMember(dest => dest.motivoBaixaCreditoTributario, opts => opts.MapFrom(source => source.MotivoBaixa));
        }

        private void CreateDiarioArrecadacao()
        {
            // The operation is keyed by anoOperacaoArrecadacao and
            // codigoSequencialOperacaoArrecadacao, filled from AnoCodigoSequencial and
            // CodigoSequencial. The reversal map below fills the same two fields. The amount sent
            // as valorOperacaoArrecadacao comes from ValorCreditoTributario, and the record also
            // carries the launch's year and code pair.
            CreateMap<DiarioArrecadacaoDadosEnvio, diarioArrecadacao>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.anoOperacaoArrecadacao, opts => opts.MapFrom(source => source.AnoCodigoSequencial))
                .ForMember(dest => dest.codigoSequencialOperacaoArrecadacao, opts => opts.MapFrom(source => source.CodigoSequencial))
                .ForMember(dest => dest.dataOperacao, opts => opts.MapFrom(source => source.DataOperacao))
                .ForMember(dest => dest.codigoTipoArrecadacaoCreditoTributario, opts => opts.MapFrom(source => source.TipoArrecadacao))
                .ForMember(dest => dest.codigoEspecificacaoReceita, opts => opts.MapFrom(source => source.CodigoEspecificacaoReceita))
                .ForMember(dest => dest.anoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.AnoLancamento))
                .ForMember(dest => dest.codigoLancamentoCreditoTributario, opts => opts.MapFrom(source => source.CodigoLancamento))
                .ForMember(dest => dest.valorOperacaoArrecadacao, opts => opts.MapFrom(source => source.ValorCreditoTributario));
        }

        private void CreateEstornosDiarioArrecadacao()
        {
            // The reversal fills anoOperacaoArrecadacao and codigoSequencialOperacaoArrecadacao,
            // the same two fields the daily collection map uses as its key. It reads them from
            // AnoCodigoSequencialDiarioArrecadacao and CodigoSequencialDiarioArrecadacao, so a
            // reversal carries the key of a collection operation. Its own sequence,
            // codigoSequencialEstornoOperacaoArrecadacao, comes from CodigoSequencialEstorno,
            // while the date, amount and reason come from the Estorno-named source members.
            CreateMap<EstornoDiarioArrecadacaoDadosEnvio, estornoDiarioArrecadacao>()
                .ForMember(dest => dest.idRetorno, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.idRetornoSpecified, opts => opts.MapFrom(source => source.Id))
                .ForMember(dest => dest.anoOperacaoArrecadacao, opts => opts.MapFrom(source => source.AnoCodigoSequencialDiarioArrecadacao))
                .ForMember(dest => dest.codigoSequencialOperacaoArrecadacao, opts => opts.MapFrom(source => source.CodigoSequencialDiarioArrecadacao))
                .ForMember(dest => dest.codigoSequencialEstornoOperacaoArrecadacao, opts => opts.MapFrom(source => source.CodigoSequencialEstorno))
                .ForMember(dest => dest.dataEstornoOperacao, opts => opts.MapFrom(source => source.DataEstorno))
                .ForMember(dest => dest.valorEstornoOperacaoArrecadacao, opts => opts.MapFrom(source => source.ValorEstorno))
                .ForMember(dest => dest.motivoEstornoOperacaoArrecadacao, opts => opts.MapFrom(source => source.MotivoEstorno));
        }
    }
}
