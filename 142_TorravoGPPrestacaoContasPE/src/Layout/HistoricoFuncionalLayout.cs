/*
 * XML item for one entry of a server's functional history, carrying the ItemHistoricoFuncional
 * root name. CustomValidators attributes set the length, format and presence rules, and each of
 * their messages ends with a {0} placeholder. Dates are kept as strings and these attributes do
 * not check them.
 */
using System.Xml.Serialization;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemHistoricoFuncional", ElementName = "ItemHistoricoFuncional")]
    public class HistoricoFuncionalLayout : ItemLayout
    {
        public string CPFServidor { get; set; }
        /// <summary>
        /// Matricula is required, at most 15 characters, and may hold letters and digits only.
        /// "AB123" passes and "AB-123" fails the pattern.
        /// </summary>
        [CustomRegularExpression(@"^[a-zA-Z0-9]+$", ErrorMessage = "O campo \"Matrícula\" deve conter apenas Letras e/ou Números. {0}")]
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Matrícula\" é de 15 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Matrícula\" é obrigatório. {0}")]
        public string Matricula { get; set; }
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo \"Código do Cargo\" é de 8 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código do Cargo\" é obrigatório. {0}")]
        public string CodigoCargo { get; set; }
        /// <summary>
        /// TipoVinculo and TipoAtoPessoal are ints with no range attribute.
        /// </summary>
        public int TipoVinculo { get; set; }
        public string DataAdmissao { get; set; }
        public int TipoAtoPessoal { get; set; }
        public string DataMovimentacao { get; set; }
        [CustomStringLength(20, ErrorMessage = "Tamanho máximo para o campo \"Classe, Nivel e Faixa\"  é de 8 posições. {0}")]
        public string ClasseNivelFaixa { get; set; }
        public string RegimePrevidenciario { get; set; }
        public string RegimeTrabalho { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Lotação\" do servidor no cargo ou função é de 15 posições. {0}")]
        public string Lotacao { get; set; }
        public string MotivoInativacao { get; set; }
        public string DataObito { get; set; }
        /// <summary>
        /// OrigemUG and OrigemMatricula have length limits only and are not marked required.
        /// </summary>
        [CustomStringLength(6, ErrorMessage = "\"Unidade Gestora\" de Origem não deve ter mais de 6 posições. {0}")]
        public string OrigemUG { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Matricula de Origem\" é de 15 posições. {0}")]
        public string OrigemMatricula { get; set; }
    }
}
