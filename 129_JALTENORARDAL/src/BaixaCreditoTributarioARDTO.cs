/*
 * Holds one baixa record as plain settable properties with no behaviour, so whatever fills it sets
 * each field by name. NossoNumero, together with DataMovimento, TipoHistorico and NumeroSequencia,
 * identifies the movement.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class BaixaCreditoTributarioARDTO
    {
        public char IndicativoEstornoBaixa { get; set; }
        public string MotivoBaixa { get; set; }
        public int NossoNumero { get; set; }
        public DateTime DataBaixa { get; set; }
        public string NaturezaReceita { get; set; }
        public short TipoOperacao { get; set; }
        public short TipoValor { get; set; }
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NumeroSequencia { get; set; }
        public short SituacaoParcela { get; set; }
        /// <summary>
        /// A second date, type and sequence triple, separate from the one above; no code here ties
        /// the two together.
        /// </summary>
        public DateTime DataMovimentoHistoricoLancamento { get; set; }
        public short TipoHistoricoHistoricoLancamento { get; set; }
        public short NumeroSequenciaHistoricoLancamento { get; set; }
        public decimal ValorOperacaoBaixa { get; set; }
        public short TipoCadastro { get; set; }
        public short Tributo { get; set; }
        /// <summary>
        /// From here on, every value type is nullable except this one, so missing CU or
        /// parcel-range values stay null rather than becoming zero or DateTime.MinValue.
        /// </summary>
        public int NossoNumeroCU { get; set; }
        public int? ParcelaCU { get; set; }
        public int? ParcelaInicial { get; set; }
        public int? ParcelaFinal { get; set; }
        public string NaturezaReceitaCU { get; set; }
        public short? TipoOperacaoCU { get; set; }
        public short? TipoValorCU { get; set; }
        public DateTime? DataMovimentoCU { get; set; }
        public short? TipoHistoricoCU { get; set; }
        public short? NumeroSequenciaCU { get; set; }
        public short? SituacaoParcelaCU { get; set; }
        public decimal? ValorOperacaoCU { get; set; }
        public decimal? ValorDescontoCU { get; set; }
    }
}
