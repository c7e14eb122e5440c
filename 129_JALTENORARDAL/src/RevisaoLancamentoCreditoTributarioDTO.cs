/*
 * Holds one revisão identified by AnoLancamento, CodigoSequencialLancamento and
 * CodigoSequencialRevisao, plus a Lanc-prefixed key to the history row it refers to.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class RevisaoLancamentoCreditoTributarioDTO
    {
        public short AnoLancamento { get; set; }
        /// <summary>
        /// A string here, while LancamentoCreditoTributarioDTO holds CodigoLancamento as a long.
        /// </summary>
        public string CodigoSequencialLancamento { get; set; }
        public long CodigoSequencialRevisao { get; set; }
        public DateTime DataRevisao { get; set; }
        public decimal ValorOperacao { get; set; }
        public char IndicativoReducaoLancamentoCredito { get; set; }
        public string DescricaoMotivoRevisao { get; set; }

        // Valores referentes ao histórico do lançamento
        public short LancCodigoTipoCredito { get; set; }
        public short LancCodigoOperacao { get; set; }
        public long LancNossoNumero { get; set; }
        public DateTime LancDataMovimento { get; set; }
        public short LancTipoHistorico { get; set; }
        public short LancNrSequencia { get; set; }
    }
}
