using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Classe, Nível e Faixa
    /// </summary>
    [XmlRoot(ElementName = "ItemClasseNivelFaixa")]
    public class ClasseNivelFaixaLayout : ItemLayout
    {
        /// <summary>
        /// Código de identificação da Classe, Nível e Faixa.
        /// </summary>
        [CustomStringLength(20, ErrorMessage = "Tamanho máximo para o campo \"Código de identificação da Classe, Nível e faixa\" é de 20 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código de identificação da Classe, Nível e faixa\" é obrigatório. {0}")]
        public String CodigoClasseNivelFaixa { get; set; }

        /// <summary>
        /// Código do Cargo.
        /// </summary>
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo \"Código do Cargo\" é de 8 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código do Cargo\" é obrigatório. {0}")]
        public String CodigoCargo { get; set; }

        /// <summary>
        /// Nomenclatura da Classe, Nível e Faixa.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo \"Nomenclatura da classe, nível e faixa\" é de 255 posições. {0}")]
        public String Nome { get; set; }

        /// <summary>
        /// Valor do vencimento base (R$) 999.999.999,99
        /// </summary>
        public String VencimentoBase { get; set; }
    }
}
