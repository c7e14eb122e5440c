/*
 * Carries the credit data of a payment record: two references, the scheduled and actual dates, and
 * the scheduled and actual amounts. It also holds a Moeda, which the constructor creates so it
 * starts non-null.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;
using System;

namespace GARMETIX.Febraban.Classes
{
    public class Credito
    {
        public Credito()
        {
            Moeda = new Moeda();
        }

        #region "Propriedades"

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20)]
        public string SeuNumero { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Data, 8)]
        public DateTime DataPagamento { get; set; }

        public Moeda Moeda { get; set; }

        /// <summary>
        /// This is the amount that the payment batch sums over its SegmentosA to fill the trailer
        /// Valor. For example, amounts of 100.50 and 49.50 give 150.00.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorPagamento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20)]
        public string NossoNumero { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Data, 8)]
        public DateTime DataReal { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 13, 2)]
        public decimal ValorReal { get; set; }

        #endregion
    }
}
