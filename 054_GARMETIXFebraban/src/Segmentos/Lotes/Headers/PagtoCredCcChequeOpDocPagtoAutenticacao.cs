using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Segmentos.Lotes.Headers
{
    public class PagtoCredCcChequeOpDocPagtoAutenticacao : SegmentoHeaderLoteBase
    {
        public PagtoCredCcChequeOpDocPagtoAutenticacao(Empresa empresa, EmpresaEndereco enderecoEmpresa)
        {
            Servico = new ServicoLoteFormaLancamento(TipoOperacao.LancamentoACredito);
            Empresa = empresa;
            EnderecoEmpresa = enderecoEmpresa;
        }

        /// <summary>
        /// ServicoLoteFormaLancamento is not serializable, so its fields are flattened into the
        /// line at this position.
        /// </summary>
        public ServicoLoteFormaLancamento Servico { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 1, 0)]
        public string CNAB1 { get; set; }

        //Este campo não deve ser preenchido manualmente pois é preenchido automaticamente com as informações da empresa que vão inseridas na criação da remessa
        public Empresa Empresa { get; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 40, 0)]
        public string Informacao1 { get; set; }

        //Este campo não deve ser preenchido manualmente pois é preenchido automaticamente com as informações da empresa que vão inseridas na criação da remessa
        public EmpresaEndereco EnderecoEmpresa { get; }

        /// <summary>
        /// Enum written as its ValorRetorno or integer value, zero-padded to 2 digits.
        /// </summary>
        [PropriedadeAttribute(0, TipoPropriedadeSaida.Numerico, 2, 0)]
        public FormaPagamento FormaPagamento { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 6, 0)]
        public string CNAB2 { get; set; }

        [PropriedadeAttribute(0, TipoPropriedadeSaida.AlfaNumerico, 10, 0)]
        public string Ocorrencias { get; set; }
    }
}
