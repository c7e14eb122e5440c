/*
 * Holds one estorno of an arrecadação diary entry as plain properties, with DescricaoMotivoEstorno
 * for the reason and ValorOperacao for the amount.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class EstornoDiarioArrecadacaoARDTO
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
        /// These three fields end in HistoricoArrecadacao, unlike the HistoricoLancamento triple in
        /// DiarioArrecadacaoARDTO.
        /// </summary>
        public DateTime DataMovimentoHistoricoArrecadacao { get; set; }
        public short TipoHistoricoHistoricoArrecadacao { get; set; }
        public short NumeroSequenciaHistoricoArrecadacao { get; set; }
        public string DescricaoMotivoEstorno { get; set; }
        public decimal ValorOperacao { get; set; }
    }
}
