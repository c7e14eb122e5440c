/*
 * Movement type and instruction code, defaulting to Inclusao and
 * InclusaoDeRegistroDetalheLiberado. Their widths of 1 and 2 digits match the TipoMovimento values
 * (0-9) and the instruction ValorRetorno codes (0-99).
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class ServicoMovimento
    {
        public ServicoMovimento()
        {
            Tipo = TipoMovimento.Inclusao;
            Codigo = CodigoInstrucaoMovimento.InclusaoDeRegistroDetalheLiberado;
        }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 1, 0)]
        public TipoMovimento Tipo { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 2, 0)]
        public CodigoInstrucaoMovimento Codigo { get; set; }
    }
}
