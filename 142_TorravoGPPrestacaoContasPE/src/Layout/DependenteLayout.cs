using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Dependente
    /// </summary>
    [XmlRoot(ElementName = "ItemDependente")]
    public class DependenteLayout : ItemLayout
    {
        /// <summary>
        /// Número do CPF do servidor dependente.
        /// </summary>
        public String CPFServidor { get; set; }

        /// <summary>
        /// Número de matrícula e inscrição do servidor.
        /// </summary>
        [CustomRegularExpression("^[a-zA-Z0-9]+$", ErrorMessage = "O campo \"Matrícula\" deve conter apenas Letras e/ou Números. {0}")]
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo \"Matrícula\" é de 15 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Matrícula\" é obrigatório. {0}")]
        public String Matricula { get; set; }

        /// <summary>
        /// Código brasileiro de ocupação do cargo vigente.
        /// </summary>
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo \"Código do Cargo\" é de 8 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Código do Cargo\" é obrigatório. {0}")]
        public String CodigoCargo { get; set; }

        /// <summary>
        /// Tipo de vínculo empregatício encerrado no mês
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Tipo de vínculo público\" é obrigatório. {0}")]
        public int TipoVinculo { get; set; }
        
        /// <summary>
        /// Data de admissão do vínculo público.
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Data da Admissão\" é obrigatório. {0}")]
        public String DataAdmissao { get; set; }

        /// <summary>
        /// Nome do dependente.
        /// </summary>
        [CustomStringLength(255, ErrorMessage = "Tamanho máximo para o campo Nome do dependente é de 255 posições. {0}")]
        [CustomRequired(ErrorMessage = "O campo \"Nome do dependente\" é obrigatório. {0}")]
        public String Nome { get; set; }

        /// <summary>
        /// Data de nascimento do dependente.
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Data Nascimento do dependente\" é obrigatório. {0}")]
        public String DataNascimento { get; set; }

        /// <summary>
        /// Número do CPF do dependente do servidor dependente.
        /// </summary>
        public String CPFDependente { get; set; }

        /// <summary>
        /// Relação de parentesco com o servidor.
        /// </summary>
        [CustomRequired(ErrorMessage = "O campo \"Relação de parentesco com o servidor\" é obrigatório. {0}")]
        public int RelacaoParentesco { get; set; }

        /// <summary>
        /// Data que o dependente foi incluído.
        /// </summary>
        public String DataInclusaoDependente { get; set; }
    }
}
