/*
 * Company address fields, each tagged with its width: text parts as alphanumeric, Numero as a
 * 5-digit numeric field and Cep as an 8-digit numeric field.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class EmpresaEndereco
    {
        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 30, 0)]
        public string Logradouro { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.Numerico, 5, 0)]
        public int Numero { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 15, 0)]
        public string Complemento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20, 0)]
        public string Cidade { get; set; }

        /// <summary>
        /// Cep is stored as a long, so leading zeros are not kept, and the 8-digit width holds
        /// values up to 99999999.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 8, 0)]
        public long Cep { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 2, 0)]
        public string Estado { get; set; }
    }
}
