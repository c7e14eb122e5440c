/*
 * XML item for one employment bond, carrying the ItemVinculo root name. It links a server's CPF to
 * a registration, cargo code, bond type and admission date, plus data on the server the benefit
 * originated from.
 */
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemVinculo", ElementName = "ItemVinculo")]
    public class VinculoLayout : ItemLayout
    {
        public string CPFServidor { get; set; }
        /// <summary>
        /// Matricula is required, at most 15 characters, and may hold letters and digits only.
        /// "0012345" passes and "0012 345" fails on the space.
        /// </summary>
        [CustomRegularExpression(@"^[a-zA-Z0-9]+$", ErrorMessage = "O campo \"Matrícula\" deve conter apenas Letras e/ou Números. {0}")]
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Matrícula\" é de 15 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Matrícula\" é obrigatório. {0}")]
        public string Matricula { get; set; }
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo \"Código do Cargo\" é de 8 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código do Cargo\" é obrigatório. {0}")]
        public string CodigoCargo { get; set; }
        public int TipoVinculo { get; set; }
        public string DataAdmissao { get; set; }
        /// <summary>
        /// OrigemBeneficioMatricula follows the same pattern and 15-character limit but is not
        /// marked required. OrigemBeneficioCPF has no rule at all.
        /// </summary>
        [CustomRegularExpression(@"^[a-zA-Z0-9]+$", ErrorMessage = "O campo \"Matrícula\" deve conter apenas Letras e/ou Números. {0}")]
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Matrícula\" é de 15 posições. {0}")]
        public string OrigemBeneficioMatricula { get; set; }
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nome do servidor que originou o beneficio\" é de 255 posições. {0}")]
        public string OrigemBeneficioNome { get; set; }
        public string OrigemBeneficioCPF { get; set; }
    }
}
