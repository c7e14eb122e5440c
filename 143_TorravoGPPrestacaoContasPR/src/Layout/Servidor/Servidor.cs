/*
 * Combines DataAnnotations rules, using patterns from the shared Regexs constants plus length
 * limits, with CampoChave marks used for month-to-month matching; several fields stay int and
 * carry no rule.
 */
using System.ComponentModel.DataAnnotations;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;

namespace Torravo.GP.PrestacaoContas.PR.Layout.Servidor
{
    /// <summary>
    /// One line of the SIAP Servidor file, its fields in file order. The annotations are the
    /// format rules of the file; their messages take the line number ({0}) and the servant's
    /// identification ({1}). A servant is known from one month to the next by CPF and matrícula.
    /// </summary>
    public class Servidor
    {
        /// <summary>
        /// The int fields have no annotation, so nothing here restricts their range.
        /// </summary>
        public int IdEntidadeOrigem { get; set; }
        [CampoChave]
        public string NrCpf { get; set; }
        /// <summary>
        /// A matrícula is limited to 15 characters and to letters and digits only, so separators
        /// would be rejected.
        /// </summary>
        [CampoChave]
        [RegularExpression(Regexs.Somente_Letras_E_Numeros, ErrorMessage = "Linha = {0} O campo \"Número da Matrícula\" deve conter apenas letras e números. {1}")]
        [StringLength(15, ErrorMessage = "Linha = {0} O campo \"Número da Matrícula\" não pode ter mais de 15 caracteres. {1}")]
        public string NrMatricula { get; set; }
        public int IdTipoSituacaoServidor { get; set; }
        /// <summary>
        /// IdBanco is text here, unlike the Banco enum it has in ServidorDominio.
        /// </summary>
        public string IdBanco { get; set; }
        [RegularExpression(Regexs.Agencia_Conta_Ou_Vazio, ErrorMessage = "Linha = {0} O campo \"Número da Agência\" deve conter apenas números, 'X' ou '-'. {1}")]
        public string DsAgencia { get; set; }
        [RegularExpression(Regexs.Agencia_Conta_Ou_Vazio, ErrorMessage = "Linha = {0} O campo \"Número da Conta\" deve conter apenas números, 'X' ou '-'. {1}")]
        public string DsConta { get; set; }
        /// <summary>
        /// By their messages, the three receipt flags must be exactly 'S' or 'N', while
        /// FlComplementar further down also admits an empty value.
        /// </summary>
        [RegularExpression(Regexs.S_ou_N, ErrorMessage = "Linha = {0} O campo \"Recebimento em Conta\" deve ser 'S' ou 'N'. {1}")]
        public string FlRecebimentoConta { get; set; }
        [RegularExpression(Regexs.S_ou_N, ErrorMessage = "Linha = {0} O campo \"Recebimento em Espécie\" deve ser 'S' ou 'N'. {1}")]
        public string FlRecebimentoEspecie { get; set; }
        [RegularExpression(Regexs.S_ou_N, ErrorMessage = "Linha = {0} O campo \"Recebimento em Cheque\" deve ser 'S' ou 'N'. {1}")]
        public string FlRecebimentoCheque { get; set; }
        /// <summary>
        /// A date is expected as DD-MM-AAAA, the same day-month-year order the payroll converters
        /// write with dd-MM-yyyy.
        /// </summary>
        [RegularExpression(Regexs.DataDDMMYYYY_ou_vazia, ErrorMessage = "Linha = {0} O campo \"Data de Admissão\" deve estar no formato DD-MM-AAAA. {1}")]
        public string DtAdmissao { get; set; }
        [RegularExpression(Regexs.Somente_Numeros_Ou_Vazio, ErrorMessage = "Linha = {0} O campo \"Número do Processo de Admissão\" deve conter apenas números. {1}")]
        public string NrProcessoAdmissao { get; set; }
        public int IdTipoIngresso { get; set; }
        public int IdEntidadeOrigemInativo { get; set; }
        public int CdControleFuncao { get; set; }
        /// <summary>
        /// The function name is capped at 100 characters; a longer NmFuncao fails this check.
        /// </summary>
        [StringLength(100, ErrorMessage = "Linha = {0} O campo \"Nome da Função\" não pode ter mais de 100 caracteres. {1}")]
        public string NmFuncao { get; set; }
        public string NrPISPASEP { get; set; }
        public int IdTipoVinculo { get; set; }
        [RegularExpression(Regexs.S_ou_N_ou_vazio, ErrorMessage = "Linha = {0} O campo \"Complementar\" deve ser 'S', 'N' ou vazio. {1}")]
        public string FlComplementar { get; set; }
        /// <summary>
        /// The pension origin CPF and matrícula carry no rule here, unlike the servant's own
        /// matrícula.
        /// </summary>
        public string NrCpfServidorOrigemPensao { get; set; }
        public string NrMatriculaServidorOrigemPensao { get; set; }
    }
}
