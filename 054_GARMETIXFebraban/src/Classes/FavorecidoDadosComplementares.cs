/*
 * Supplementary payee data: the constructor creates Inscricao so it starts non-null. The address
 * parts carry the same widths as EmpresaEndereco, plus a 15-character Bairro that the company
 * address does not have.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class FavorecidoDadosComplementares
    {
        public FavorecidoDadosComplementares()
        {
            Inscricao = new Inscricao();
        }

        public Inscricao Inscricao { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 30, 0)]
        public string Logradouro { get; set; }

        /// <summary>
        /// A 5-digit numeric field holds numbers up to 99999.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 5, 0)]
        public int Numero { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 15, 0)]
        public string Complemento { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 15, 0)]
        public string Bairro { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20, 0)]
        public string Cidade { get; set; }

        /// <summary>
        /// Because Cep is a long, leading zeros are dropped; 8 digits allow at most 99999999.
        /// </summary>
        [Propriedade(0, TipoPropriedadeSaida.Numerico, 8, 0)]
        public long Cep { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 2, 0)]
        public string Estado { get; set; }
    }
}
