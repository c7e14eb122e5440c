/*
 * Data shapes for earnings and deductions. VantagemDescontoDominio carries one value per contract
 * and payroll, holding both reported fields and raw source columns. CodigoVantagemDescontoDominio
 * carries one code entry per cdVerba, with its category, launch type, description and TCE code.
 */
using System;
using Torravo.GP.PrestacaoContas.PE.Dominio;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class VantagemDescontoDominio
    {
        public int cdEmpresa { get; set; }
        public string CPFServidor { get; set; }
        public string Matricula { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string CodigoCargo { get; set; }
        public Enums.TipoVinculoPE TipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public int MesFolha { get; set; }
        public int AnoFolha { get; set; }
        public int tpCalculo { get; set; }
        public Enums.TipoFolhaPE TipoFolha { get; set; }
        public string CodigoVantagemDesconto { get; set; }
        public decimal ValorVantagemDesconto { get; set; }
        public Enums.FonteRecursoPE FonteRecurso { get; set; }

        /// <summary>
        /// Raw source columns. cdVerba is the field shared with CodigoVantagemDescontoDominio, but
        /// no lookup between the two happens in these classes.
        /// </summary>
        public int cdVerba { get; set; }
        public Decimal VlIntegral { get; set; }
        public Decimal VlMensal { get; set; }
        public string inValor { get; set; }
    }
    /// <summary>
    /// Has no behaviour. Linking a value to its code entry through cdEmpresa and cdVerba is left to
    /// the caller.
    /// </summary>
    public class CodigoVantagemDescontoDominio
    {
        public int cdEmpresa { get; set; }
        public int cdVerba { get; set; }
        public string CodigoVantagemDesconto { get; set; }
        public string tpCategoria { get; set; }
        public Enums.TipoLancamentoPE TipoLancamento { get; set; }
        public string Descricao { get; set; }
        public Enums.cdVantagemDescontoPE CodigoVantagemDescontoTCE { get; set; } //campo na tabela do TCE
    }
}
