using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One revision of a tax credit assessment as the application hands it for sending. Id comes
    /// back from the court as the key of this record's result.
    /// </summary>
    public class RevisaoLancamentoCreditoTributarioEnvio
    {
        public int Id { get; set; }

        public int AnoLancamento { get; set; }

        public string CodigoLancamento { get; set; }

        public long CodigoSequencialRevisao { get; set; }

        public DateTime DataRevisao { get; set; }

        public decimal ValorOperacaoRevisao { get; set; }

        public char IndicativoReducaoLancamentoCreditoTributario { get; set; }

        public string MotivoRevisao { get; set; }
    }
}
