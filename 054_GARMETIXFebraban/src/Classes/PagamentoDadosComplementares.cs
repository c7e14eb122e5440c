/*
 * Tax and adjustment amounts for a payment (IR, ISS, IOF, other deductions and other additions),
 * each tagged as a numeric field 13 wide with 2 decimals.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class PagamentoDadosComplementares
    {
        /// <summary>
        /// All five values start at 0 because the constructor sets nothing.
        /// </summary>
        public PagamentoDadosComplementares()
        {
        }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorIR { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorISS { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorIOF { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal OutrasDeducoes { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal OutrosAcrescimos { get; set; }
    }
}
