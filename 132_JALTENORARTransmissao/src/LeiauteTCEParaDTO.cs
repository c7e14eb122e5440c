/*
 * Converts the responses of eight web service clients into one shared RetornoTCE shape, so callers
 * read every service's result the same way. Each client namespace has its own responseTCEWS and
 * responseTCEWSEntry types with the same fields, and each gets two maps here: an entry map from
 * key and value to Chave and Valor, and a response map that copies mensagem and status and turns
 * dados into the Dados list. The response map needs the entry map from the same namespace to
 * convert each Dados element.
 */
using AutoMapper;
using System.Linq;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// It has no access modifier, so it is internal and only code in this assembly can add it to a
    /// mapper configuration.
    /// </summary>
    class LeiauteTCEParaDTO : Profile
    {
        /// <summary>
        /// Each map is registered through the profile's own CreateMap. Results are only converted
        /// by a configuration this profile was added to.
        /// </summary>
        public LeiauteTCEParaDTO()
               : base()
        {
            // The generated entry types in each namespace are distinct CLR types even though they
            // look alike, so each one needs its own entry map; one shared map would not cover
            // them.
            CreateMap<JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // dados is copied into a list, and each element goes through the entry map above. For
            // example, an array of three key/value entries becomes a Dados list of three
            // RetornoTCEEntry items in the same order. An absent dados array gives an empty Dados
            // list: the MapFrom expression yields null for it, and a null list maps to an empty one.
            CreateMap<JALTENOR.AR.Transmissao.CadastroContribuinteWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // This entry map serves the response map that follows it; without it, AutoMapper has
            // no map for the elements of this namespace's dados array.
            CreateMap<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // This uses the same rules as the contribuinte response: dados becomes Dados through
            // the entry map above, and mensagem and status are copied unchanged.
            CreateMap<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // A new field added to the target only for this service would need extra mapping here,
            // because the shared RetornoTCEEntry does not change per namespace.
            CreateMap<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // Each element of dados is converted in order through the entry map above, so a
            // response with two entries gives a Dados list of two.
            CreateMap<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Every pair follows the same pattern: the entry map comes before the response map of
            // the same namespace.
            CreateMap<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // Status and Mensagem are copied as they arrive, with no conversion, so their meaning
            // stays whatever the service sent.
            CreateMap<JALTENOR.AR.Transmissao.LancamentoCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // This entry map provides the element conversion that the response map below needs for
            // Dados.
            CreateMap<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // This maps the same three members as every other response map, so code that reads
            // RetornoTCE does not need to know which service answered.
            CreateMap<JALTENOR.AR.Transmissao.RevisaoLancamentoCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // Without this entry map, the response map below could not convert the elements of its
            // dados array.
            CreateMap<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // Dados is built from dados.ToList() and filled through the entry map above.
            CreateMap<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // This supplies the conversion from key and value to Chave and Valor for this
            // service's entries.
            CreateMap<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // The response map relies on the entry map just above for its Dados elements.
            CreateMap<JALTENOR.AR.Transmissao.DiarioArrecadacaoWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));

            // This is the last entry map, and the response map below depends on it.
            CreateMap<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.responseTCEWSEntry, RetornoTCEEntry>()
            .ForMember(dest => dest.Chave, opts => opts.MapFrom(source => source.key))
            .ForMember(dest => dest.Valor, opts => opts.MapFrom(source => source.value));

            // This response map follows the same pattern as the seven others: Dados through the
            // entry map, and Mensagem and Status copied directly.
            CreateMap<JALTENOR.AR.Transmissao.EstornoDiarioArrecadacaoWS.responseTCEWS, RetornoTCE>()
            .ForMember(dest => dest.Dados, opts => opts.MapFrom(source => source.dados.ToList()))
            .ForMember(dest => dest.Mensagem, opts => opts.MapFrom(source => source.mensagem))
            .ForMember(dest => dest.Status, opts => opts.MapFrom(source => source.status));
        }
    }
}
