/*
 * Currency and amount. Tipo defaults to Real, whose ValorRetorno BRL fills the 3-character field,
 * and Quantidade has width 10 with 5 decimals.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Moeda
    {
        public Moeda()
        {
            Tipo = TipoMoeda.Real;
        }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 3, 0)]
        public TipoMoeda Tipo { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 10, 5)]
        public decimal Quantidade { get; set; }
    }
}
