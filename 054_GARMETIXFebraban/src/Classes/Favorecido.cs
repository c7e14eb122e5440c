/*
 * Payee data: the constructor creates ContaCorrente so it starts non-null;
 * CodigoCamaraCentralizadora and Banco are tagged as 3-digit numeric fields and Nome as a
 * 30-character text field.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Favorecido
    {
        public Favorecido()
        {
            ContaCorrente = new ContaCorrente();
        }

        /// <summary>
        /// Width 3 fits this enum's ValorRetorno codes, the largest being 988.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3, 0)]
        public CodigoCamaraCentralizadora CodigoCamaraCentralizadora { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 3, 0)]
        public int Banco { get; set; }

        public ContaCorrente ContaCorrente { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 30, 0)]
        public string Nome { get; set; }
    }
}
