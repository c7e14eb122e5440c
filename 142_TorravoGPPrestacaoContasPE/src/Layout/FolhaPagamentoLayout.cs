using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    /// <summary>
    /// Folha de Pagamento
    /// </summary>
    [XmlRoot(ElementName = "ItemFolha")]
    public class FolhaPagamentoLayout : ItemLayout
    {
        /// <summary>
        /// Número do CPF do servidor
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
        /// Tipo de vínculo público.
        /// </summary>
        public int TipoVinculo { get; set; }

        /// <summary>
        /// Data de admissão do vínculo público.
        /// </summary>
        public String DataAdmissao { get; set; }

        /// <summary>
        /// Mês da folha de pagamento.
        /// </summary>
        [CustomRange(1, 12, ErrorMessage = "Mês da folha de pagamento está fora do intervalo de 1 a 12. {0}")]
        public int MesFolha { get; set; }

        /// <summary>
        /// Ano da folha de pagamento.
        /// </summary>
        [CustomRange(2016, 2999, ErrorMessage = "Ano da folha de pagamento deve ser maior ou igual a 2016. {0}")]
        public int AnoFolha { get; set; }

        /// <summary>
        /// Tipo de Folha.
        /// </summary>
        [CustomRange(0, 2, ErrorMessage = "Tipo de Folha deve ser 0 - Normal, 1 - 13º Salário ou 2 - Folha Extra. {0}")]
        public int TipoFolha { get; set; }

        /// <summary>
        /// Valor em reais da parcela de vantagem ou desconto no mês.
        /// </summary>
        public String ValorVantagemDesconto { get; set; }

        /// <summary>
        /// Base de cálculo de contribuição previdenciária do servidor.
        /// </summary>
        public String BaseCalcPrevServidor { get; set; }

        /// <summary>
        /// Base de cálculo de contribuição previdenciária patronal.
        /// </summary>
        public String BaseCalcPrevPatronal { get; set; }

        /// <summary>
        /// Base de cáculo de IR sobre remuneração.
        /// </summary>
        public String BaseCalculoIR { get; set; }

        /// <summary>
        /// Alíquota de contirbuição previdenciária do servidor.
        /// </summary>
        public String AlicotaDescPrevServidor { get; set; }

        /// <summary>
        /// Alíquota de contirbuição previdenciária do patonal.
        /// </summary>
        public String AlicotaDescPrevPatronal { get; set; }

        /// <summary>
        /// Valor em reais da contribuiçãp previdenciária.
        /// </summary>
        public String ValorDescPrevPatronal { get; set; }        
    }
}
