/*
 * XML item for one bond correction, carrying the ItemVinculoCorrecao root name. It holds three
 * parallel groups of CPF, registration, cargo code, bond type and admission date: Antigo, Novo and
 * Exclusao. Every field is a string with no validation attribute, so codes and dates pass through
 * unchecked.
 */
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemVinculoCorrecao", ElementName = "ItemVinculoCorrecao")]
    public class VinculoCorrecaoLayout : ItemLayout
    {
        public string CPFServidorAntigo { get; set; }
        public string MatriculaAntigo { get; set; }
        public string CodigoCargoAntigo { get; set; }
        public string TipoVinculoAntigo { get; set; }
        public string DataAdmissaoAntigo { get; set; }

        public string CPFServidorNovo { get; set; }
        public string MatriculaNovo { get; set; }
        public string CodigoCargoNovo { get; set; }
        public string TipoVinculoNovo { get; set; }
        public string DataAdmissaoNovo { get; set; }

        public string CPFServidorExclusao { get; set; }
        public string MatriculaExclusao { get; set; }
        public string CodigoCargoExclusao { get; set; }
        public string TipoVinculoExclusao { get; set; }
        public string DataAdmissaoExclusao { get; set; }
    }
}
