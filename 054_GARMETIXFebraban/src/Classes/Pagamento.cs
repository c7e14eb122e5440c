/*
 * Payment amounts and due date: Vencimento is tagged as an 8-character date field, and each
 * monetary value as a numeric field 13 wide with 2 decimals.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;
using System;

namespace GARMETIX.Febraban.Classes
{
    public class Pagamento
    {
        /// <summary>
        /// The empty constructor leaves every decimal at 0 and Vencimento at DateTime.MinValue
        /// until they are set.
        /// </summary>
        public Pagamento()
        {
        }

        [Propriedade(0, TipoPropriedadeSaida.Data, 8, 0)]
        public DateTime Vencimento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorDocumento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal Abatimento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal Desconto { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal Mora { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal Multa { get; set; }
    }
}
