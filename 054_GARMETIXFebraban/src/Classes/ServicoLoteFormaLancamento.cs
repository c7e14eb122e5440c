/*
 * Batch service fields with a launch form: only Operacao is fixed at construction, while
 * TipoDoServico, FormaLancamento and LayoutLote are settable numeric fields of widths 2, 2 and 3.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class ServicoLoteFormaLancamento
    {
        public ServicoLoteFormaLancamento(TipoOperacao operacao)
        {
            Operacao = operacao;
        }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1, 0)]
        public TipoOperacao Operacao { get; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 2, 0)]
        public TipoServico TipoDoServico { get; set; }

        /// <summary>
        /// Width 2 matches the two-digit ValorRetorno codes of FormaLancamento, which run from 1 to
        /// 81.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 2, 0)]
        public FormaLancamento FormaLancamento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3, 0)]
        public int LayoutLote { get; set; }
    }
}
