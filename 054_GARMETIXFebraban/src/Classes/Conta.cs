/*
 * Holds an account number and its check digit, each tagged with a Propriedade attribute for
 * output.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Conta
    {
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 12)]
        public int Numero { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1)]
        public string DigitoVerificador { get; set; }
    }
}
