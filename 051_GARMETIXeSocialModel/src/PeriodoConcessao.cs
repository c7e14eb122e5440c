/*
 * Maps a row of PeriodoConcessao through Dapper.Contrib. Each row is one concession for a
 * contract's numbered period: its start and concession dates, days and abono granted, payment
 * choices, percentages, base values, computed amounts with their totals and differences, and
 * interruption data. The class only carries data and has no methods.
 */
using System;
using Dapper.Contrib.Extensions;

namespace GARMETIX.eSocial.Model
{
    [Table("PeriodoConcessao")]
    public class PeriodoConcessao
    {
        /// <summary>
        /// The in-prefixed properties mix int and string types. In this class, inFeriasProporcional
        /// is an int while inPgtoFerias is a string, so each must be compared using its own type.
        /// </summary>
        public int inFeriasProporcional { get; set; }
        public int inMediaProporcional { get; set; }
        public int inPagarComoAdto { get; set; }
        public int inPgtoMediaAbono { get; set; }
        public int inVerbasProcesso20 { get; set; }
        /// <summary>
        /// CdMatricula and SqContrato identify the contract, as in HistoricoAfastamento and
        /// HistoricoCedencia, but here neither carries a key attribute.
        /// </summary>
        public int CdMatricula { get; set; }
        public int SqContrato { get; set; }
        public int NrPeriodo { get; set; }
        /// <summary>
        /// The dates are non-nullable DateTime, so a date never set on a new instance holds
        /// DateTime.MinValue.
        /// </summary>
        public DateTime DtInicioPeriodo { get; set; }
        public DateTime DtInicioConcessao { get; set; }
        public DateTime DtFimConcessao { get; set; }
        /// <summary>
        /// Day counts are float, so fractional values such as 2.5 days can be held.
        /// </summary>
        public float NrDiasFeriasConcedidas { get; set; }
        public float NrDiasAbonoConcedidas { get; set; }
        public float NrDiasConcedidasPeriodo { get; set; }
        public string InTipoConcessao { get; set; }
        public string InSituacaoConcessao { get; set; }
        public DateTime DtPagamento { get; set; }
        public string inPgto13Salario { get; set; }
        public string inPgtoFerias { get; set; }
        public string inPgtoAbono { get; set; }
        public string inPgtoMediaFerias { get; set; }
        public string inPgtoSalarioMesFerias { get; set; }
        /// <summary>
        /// The percentages and money values are single-precision floats, exact only to about seven
        /// significant digits. A value such as 123456.78 is stored approximately.
        /// </summary>
        public float vlPercTercoFerias { get; set; }
        public float vlPercTercoAbono { get; set; }
        public float vlPercTercoMedia { get; set; }
        public float vlPerc13Salario { get; set; }
        public float vlBaseFerias { get; set; }
        public float vlBaseMedia { get; set; }
        public int SqHabilitacaoFicha { get; set; }
        public int CdTipoMedia { get; set; }
        public string InPagtoFolha { get; set; }
        public DateTime DtPgtoFolha { get; set; }
        public string InTransicaoVerbas { get; set; }
        public int InColetivo { get; set; }
        public string inReciboFeriasEmitido { get; set; }
        public float vlBaseFeriasRecibo { get; set; }
        public float vlBaseFerias1Mes { get; set; }
        public float vlBaseFeriasPeriodo { get; set; }
        public float vlBaseMediaRecibo { get; set; }
        public float vlBaseMedia1Mes { get; set; }
        public float vlBaseMediaPeriodo { get; set; }
        public float vlFerias { get; set; }
        public float vlFeriasTerco { get; set; }
        public float vlAbono { get; set; }
        public float vlAbonoTerco { get; set; }
        public float vlMedia { get; set; }
        public float vlMediaTerco { get; set; }
        /// <summary>
        /// Totals are stored as given: nothing here recomputes them from vlFerias, vlAbono, vlMedia
        /// and their terço parts.
        /// </summary>
        public float vlTotalFerRecibo { get; set; }
        public float vlTotalFer1Mes { get; set; }
        public float vlTotalFerPeriodo { get; set; }
        public float vlTotalFerAnterior { get; set; }
        public float vlTotalAbonoRecibo { get; set; }
        public float vlTotalAbono1Mes { get; set; }
        public float vlTotalAbonoPeriodo { get; set; }
        public float vlTotalAbonoAnterior { get; set; }
        public float vlDiferencaFerias { get; set; }
        public float vlDiferencaAbono { get; set; }
        public int inMediaAbonoSeparado { get; set; }
        public int inPagaAdtoAnalitico { get; set; }
        public int inSituacaoAnalitico { get; set; }
        public string inSituacaoOrigem { get; set; }
        /// <summary>
        /// dtInterrupcao is also non-nullable, so a concession without an interruption still
        /// carries a date, by default DateTime.MinValue.
        /// </summary>
        public DateTime dtInterrupcao { get; set; }
        public string dsMotivoInterrupcao { get; set; }
        public string inTipoPeriodo { get; set; }
        public string inTipoPeriodoAuxTemp { get; set; }
        public int inVerbasProcesso38 { get; set; }
        /// <summary>
        /// Upper-case names such as IN_PAGAADIANTAMENTOLIQUIDO are matched to columns by name, like
        /// every other property in this class.
        /// </summary>
        public int IN_PAGAADIANTAMENTOLIQUIDO { get; set; }
        public int FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA { get; set; }
        public string DsObservacoes { get; set; }
        public int inTemDoisPeriodos { get; set; }
        public int InPagtoFeriasDobro { get; set; }
        public int inTransitarIntegMesInicio { get; set; }
        /// <summary>
        /// A plain int copied to and from its column; this class adds no rule for it.
        /// </summary>
        public int IdMovtoAtoLegalInt { get; set; }

    }
}
