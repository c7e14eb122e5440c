/*
 * Three data shapes for payroll contribution values. FolhaPagamentoBD carries per-contract bases,
 * rates and the patronal discount, keeping the rates both as strings and as decimals.
 * FolhaPagamentoDominio carries similar values plus a formatted matricula, a cargo code and the
 * payroll month and year. DadosFolhaAgrupado holds a key of company, CPF, matricula, contract and
 * payroll type, with a list of FolhaPagamentoBD rows under it. None of the classes holds logic or
 * converts one shape into another.
 */
using System;
using System.Collections.Generic;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class FolhaPagamentoBD
    {
        public int cdEmpresa { get; set; }
        public string CPFServidor { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string cdCargo { get; set; }
        public Enums.TipoVinculoPE TipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public Enums.TipoFolhaPE TipoFolha { get; set; }
        /// <summary>
        /// Integer tipo sits beside the TipoFolha enum as a separate property, and the class does
        /// not keep the two in step.
        /// </summary>
        public int tipo { get; set; }
        public decimal BaseCalcPrevServidor { get; set; }
        public decimal BaseCalcPrevPatronal { get; set; }
        public decimal BaseCalculoIR { get; set; }
        /// <summary>
        /// aliqServidor and aliqPatronal are string values stored next to the decimal
        /// AlicotaDescPrev properties. This class neither parses them nor syncs them with the
        /// decimals.
        /// </summary>
        public string aliqServidor { get; set; }
        public decimal AlicotaDescPrevServidor { get; set; }
        public string aliqPatronal { get; set; }
        public decimal AlicotaDescPrevPatronal { get; set; }
        public decimal ValorDescPrevPatronal { get; set; }
    }
    /// <summary>
    /// Unlike FolhaPagamentoBD, this shape has Matricula, CodigoCargo, MesFolha and AnoFolha, and
    /// it has no string rate fields or tipo.
    /// </summary>
    public class FolhaPagamentoDominio
    {
        public int cdEmpresa { get; set; }
        public string CPFServidor { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public string cdCargo { get; set; }
        public string Matricula { get; set; }
        public string CodigoCargo { get; set; }
        public Enums.TipoVinculoPE TipoVinculo { get; set; }
        public DateTime DataAdmissao { get; set; }
        public int MesFolha { get; set; }
        public int AnoFolha { get; set; }
        public Enums.TipoFolhaPE TipoFolha { get; set; }
        public decimal BaseCalcPrevServidor { get; set; }
        public decimal BaseCalcPrevPatronal { get; set; }
        public decimal BaseCalculoIR { get; set; }
        public decimal AlicotaDescPrevServidor { get; set; }
        public decimal AlicotaDescPrevPatronal { get; set; }
        public decimal ValorDescPrevPatronal { get; set; }
    }
    public class DadosFolhaAgrupado
    {
        public int cdEmpresa { get; set; }
        public string CPFServidor { get; set; }
        public string cdMatricula { get; set; }
        public int sqContrato { get; set; }
        public Enums.TipoFolhaPE TipoFolha { get; set; }
        /// <summary>
        /// The key fields above are not checked against the rows in Dados, so whoever fills the
        /// list decides which rows belong under the key.
        /// </summary>
        public List<FolhaPagamentoBD> Dados { get; set; }
    }
}
