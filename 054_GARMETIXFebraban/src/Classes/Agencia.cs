/*
 * Holds a bank agency code and its check digit, each tagged with a Propriedade attribute for
 * output.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Agencia
    {
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 5)]
        public int Codigo { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 1)]
        public string DigitoVerificador { get; set; }
    }
}
