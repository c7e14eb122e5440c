/*
 * Holds one estorno keyed by CodigoSequencial, with its date, value and reason, plus the
 * NossoNumero, date, type and sequence key of the estorno row.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class EstornoDiarioArrecadacaoDTO
    {
        public long CodigoSequencial { get; set; }
        public DateTime DataEstorno { get; set; }
        public decimal ValorEstorno { get; set; }
        public string MotivoEstorno { get; set; }

        public long EstornoNossoNumero { get; set; }
        public DateTime EstornoDataMovimento { get; set; }
        public short EstornoTipoHistorico { get; set; }
        public short EstornoNrSequencia { get; set; }

        // OUTROS
        public long EstornoNossoNumeroCU { get; set; }
    }
}
