/*
 * File trailer totals: counts of batches, records and reconciliation accounts, each tagged as a
 * 6-digit numeric field, so each holds values up to 999999.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class TotalTrailerArquivo
    {
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 6, 0)]
        public int QuantidadeLotes { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 6, 0)]
        public int QuantidadeRegistros { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 6, 0)]
        public int QuantidadeContasConciliacao { get; set; }
    }
}
