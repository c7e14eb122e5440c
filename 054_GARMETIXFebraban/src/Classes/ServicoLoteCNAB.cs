/*
 * Batch service header fields: Operacao is set only through the constructor, while TipoDoServico
 * and the 2-character CNAB text stay settable; each field carries its own output type and width.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class ServicoLoteCNAB
    {
        public ServicoLoteCNAB(TipoOperacao operacao)
        {
            Operacao = operacao;
        }

        /// <summary>
        /// Get-only, so a different operation needs a new instance.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1, 0)]
        public TipoOperacao Operacao { get; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 2, 0)]
        public TipoServico TipoDoServico { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 2, 0)]
        public string CNAB { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3, 0)]
        public int LayoutLote { get; }
    }
}
