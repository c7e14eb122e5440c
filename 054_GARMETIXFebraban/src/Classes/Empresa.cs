/*
 * Company data: the constructor creates Inscricao and ContaCorrente so both start non-null, while
 * Convenio and Nome are tagged as 20- and 30-character alphanumeric fields.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Enums;

namespace GARMETIX.Febraban.Classes
{
    public class Empresa
    {
        public Empresa()
        {
            Inscricao = new Inscricao();
            ContaCorrente = new ContaCorrente();
        }

        public Inscricao Inscricao { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 20, 0)]
        public string Convenio { get; set; }

        public ContaCorrente ContaCorrente { get; set; }

        [Propriedade(0, TipoPropriedadeSaida.AlfaNumerico, 30, 0)]
        public string Nome { get; set; }
    }
}
