/*
 * XML item for one earning or deduction line of a payroll, carrying the ItemVantagemDesconto root
 * name. The server is identified by CPF, registration, cargo, bond type and admission date. Range
 * attributes bound the payroll period: MesFolha from 1 to 12, AnoFolha from 2016 to 2999, and
 * TipoFolha from 0 to 2, which its message reads as normal, 13th salary or extra.
 */
using Torravo.GP.PrestacaoContas.PE.Criticas.CustomValidators;
using System.Xml.Serialization;

namespace Torravo.GP.PrestacaoContas.PE.Layout
{
    [XmlRoot("ItemVantagemDesconto")]
    public class VantagemDescontoLayout : ItemLayout
    {
        public string CPFServidor { get; set; }
        [CustomStringLength(15, ErrorMessage = "Tamanho máximo para o campo Matrícula é de 15 posições. {0}")]
        public string Matricula { get; set; }
        [CustomStringLength(8, ErrorMessage = "Tamanho máximo para o campo Código do Cargo é de 8 posições. {0}")]
        public string CodigoCargo { get; set; }
        public int TipoVinculo { get; set; }
        public string DataAdmissao { get; set; }
        [CustomRange(1, 12, ErrorMessage = "Mês da folha de pagamento está fora do intervalo de 1 a 12. {0}")]
        public int MesFolha { get; set; }
        [CustomRange(2016, 2999, ErrorMessage = "Ano da folha de pagamento deve ser maior ou igual a 2016. {0}")]
        public int AnoFolha { get; set; }
        [CustomRange(0, 2, ErrorMessage = "Tipo de Folha deve ser 0 - Normal, 1 - 13º Salário ou 2 - Folha Extra. {0}")]
        public int TipoFolha { get; set; }
        public string CodigoVantagemDesconto { get; set; }
        /// <summary>
        /// The amount is kept as a string, so no numeric or range check applies to it here.
        /// </summary>
        public string ValorVantagemDesconto { get; set; }
        public int FonteRecurso { get; set; }
    }
}
