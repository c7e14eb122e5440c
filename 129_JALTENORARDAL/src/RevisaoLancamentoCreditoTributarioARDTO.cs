/*
 * Holds one revisão of a lançamento as plain properties: the movement key, a separate
 * HistoricoLancamento triple, an estorno reason and indicator, and the operation value.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class RevisaoLancamentoCreditoTributarioARDTO
    {
        public int NossoNumero { get; set; }
        public DateTime DataContabil { get; set; }
        public string NaturezaReceita { get; set; }
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NumeroSequencia { get; set; }
        public short TipoOperacao { get; set; }
        public short SituacaoParcela { get; set; }
        public DateTime DataMovimentoHistoricoLancamento { get; set; }
        public short TipoHistoricoHistoricoLancamento { get; set; }
        public short NumeroSequenciaHistoricoLancamento { get; set; }
        public string DescricaoMotivoEstorno { get; set; }
        /// <summary>
        /// A short indicator, while the other revisão class stores its flag
        /// IndicativoReducaoLancamentoCredito as a char; no code here converts between them.
        /// </summary>
        public short IndicadorEstorno { get; set; }
        public decimal ValorOperacao { get; set; }
        public short TipoCadastro { get; set; }
        public short Tributo { get; set; }
    }
}
