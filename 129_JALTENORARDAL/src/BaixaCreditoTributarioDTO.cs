/*
 * Holds one baixa record in a second layout, keyed by AnoCodigoSequencial plus
 * CodigoSequencialBaixa, with only auto-properties. Besides the baixa itself it carries the
 * nullable CU block, the NossoNumero movement key and a Lanc-prefixed key for a related history
 * row.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class BaixaCreditoTributarioDTO
    {
        public short AnoCodigoSequencial { get; set; }
        public int CodigoEspecificacaoReceita { get; set; }
        public long CodigoSequencialBaixa { get; set; }
        public DateTime DataBaixa { get; set; }
        public short TipoBaixa { get; set; }
        public decimal ValorOperacaoBaixa { get; set; }
        /// <summary>
        /// A single char, so an instance nobody has set holds '\0' rather than a letter.
        /// </summary>
        public char IndicativoEstornoBaixa { get; set; }
        public string MotivoBaixa { get; set; }

        // ADICIONAL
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

        // OUTROS
        public long NossoNumero { get; set; }
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NrSequencia { get; set; }

        /// <summary>
        /// The Lanc fields repeat the date, type and sequence key shape, plus credit type and
        /// operation codes.
        /// </summary>
        public short LancCodigoTipoCredito { get; set; }
        public short LancCodigoOperacao { get; set; }
        public long LancNossoNumero { get; set; }
        public DateTime LancDataMovimento { get; set; }
        public short LancTipoHistorico { get; set; }
        public short LancNrSequencia { get; set; }
    }
}
