/*
 * Holds one lançamento keyed by AnoLancamento and CodigoLancamento, with credit type, operation,
 * competence, cadastro data and value. It also carries the history key DataMovimento,
 * TipoHistorico and NrSequencia.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class LancamentoCreditoTributarioDTO
    {
        public short AnoLancamento { get; set; }
        public long CodigoLancamento { get; set; }
        public short CodigoTipoCredito { get; set; }
        public short CodigoTipoOperacao { get; set; }
        public DateTime DataLancamento { get; set; }
        public int AnoMesCompetencia { get; set; }
        public short CodTipoCadastro { get; set; }
        public string NumeroInscricaoImobiliaria { get; set; }
        public double? NumeroMatriculaContribuinte { get; set; }
        public decimal ValorLancamento { get; set; }

        // Valores referentes ao histórico do lançamento
        public DateTime DataMovimento { get; set; }
        public short TipoHistorico { get; set; }
        public short NrSequencia { get; set; }

        /// <summary>
        /// This is a long here, whereas LancamentoCreditoTributarioARDTO declares NossoNumero as an
        /// int.
        /// </summary>
        public long NossoNumero { get; set; }
    }
}
