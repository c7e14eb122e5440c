/*
 * Holds one arrecadação diary record as plain properties. NossoNumero, together with
 * DataMovimento, TipoHistorico and NumeroSequencia, identifies the movement, and ValorOperacao and
 * ValorDesconto are kept as separate decimals.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class DiarioArrecadacaoARDTO
    {
        public int NossoNumero { get; set; }
        public DateTime DataContabil { get; set; }
        public string NaturezaReceita { get; set; }
        public short TipoOperacao { get; set; }
        public short TipoValor { get; set; }
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NumeroSequencia { get; set; }
        public short SituacaoParcela { get; set; }
        /// <summary>
        /// A separate date, type and sequence triple ending in HistoricoLancamento, independent of
        /// the key above.
        /// </summary>
        public DateTime DataMovimentoHistoricoLancamento { get; set; }
        public short TipoHistoricoHistoricoLancamento { get; set; }
        public short NumeroSequenciaHistoricoLancamento { get; set; }
        public decimal ValorOperacao { get; set; }
        public decimal ValorDesconto { get; set; }
        public short TipoCadastro { get; set; }
        public short Tributo { get; set; }

        // OUTROS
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
