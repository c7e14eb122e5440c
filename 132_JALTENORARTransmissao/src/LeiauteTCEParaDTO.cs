using AutoMapper;
using System.Linq;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// Every service proxy generates its own responseTCEWS and responseTCEWSEntry types, even
    /// though their shapes match. A shared map therefore cannot cover them, and each namespace gets
    /// its own pair of maps into RetornoTCE and RetornoTCEEntry. A new service needs both maps
    /// added here.
    /// </summary>
    class LeiauteTCEParaDTO : Profile
    {
        /// <summary>
        /// Each map is registered through the static Mapper. Results are only converted once this
        /// constructor has run.
        /// </summary>
        public LeiauteTCEParaDTO()
               : base()
        {
            // The entry map is needed by the response map just below. Without it, AutoMapper has
            // no way to turn each element of dados into a RetornoTCEEntry.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // dados is copied into a list, and each element goes through the entry map above. For
            // example, an array of three key/value entries becomes a Dados list of three
            // RetornoTCEEntry items in the same order. ToList is called on dados directly, so an
            // absent dados array makes the mapping fail instead of giving an empty list.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps as the taxpayer register, for the property register proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the real-estate property proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the tax credit entry proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the tax credit entry revision proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the tax credit write-off proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the daily collection report proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Same pair of maps, for the daily collection report reversal proxy types.
            Mapper.CreateMap<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            Mapper.CreateMap<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));
        }
    }
}
