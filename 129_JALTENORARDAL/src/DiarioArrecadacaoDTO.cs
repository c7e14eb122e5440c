/*
 * Holds one arrecadação diary entry keyed by AnoCodigoSequencial and CodigoSequencial. After it
 * come the nullable CU block and two reference keys: Lanc-prefixed fields for a lançamento history
 * row and Estorno-prefixed fields for an estorno row.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class DiarioArrecadacaoDTO
    {
        public short AnoCodigoSequencial { get; set; }
        public long CodigoSequencial { get; set; }
        public DateTime DataOperacao { get; set; }
        public short TipoArrecadacao { get; set; }
        public int CodigoEspecificacaoReceita { get; set; }
        public decimal ValorCreditoTributario { get; set; }

        // OUTROS
        public long NossoNumeroCU { get; set; }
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

        public short LancCodigoTipoCredito { get; set; }
        public short LancCodigoOperacao { get; set; }
        public long LancNossoNumero { get; set; }
        public DateTime LancDataMovimento { get; set; }
        public short LancTipoHistorico { get; set; }
        public short LancNrSequencia { get; set; }

        /// <summary>
        /// Same NossoNumero, date, type and sequence shape as the Estorno fields in
        /// EstornoDiarioArrecadacaoDTO.
        /// </summary>
        public long EstornoNossoNumero { get; set; }
        public DateTime EstornoDataMovimento { get; set; }
        public short EstornoTipoHistorico { get; set; }
        public short EstornoNrSequencia { get; set; }
    }
}
