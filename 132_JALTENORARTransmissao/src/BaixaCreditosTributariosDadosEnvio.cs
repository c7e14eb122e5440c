using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One write-off of a tax credit as the application hands it for sending. Id comes back from
    /// the court as the key of this record's result.
    /// </summary>
    public class BaixaCreditosTributariosDadosEnvio
    {
        public long Id { get; set; }

        public short AnoLancamento { get; set; }

        public string CodigoLancamento { get; set; }

        public long CodigoSequencialBaixa { get; set; }

        public DateTime DataBaixa { get; set; }

        public short TipoBaixa { get; set; }

        public decimal ValorOperacaoBaixa { get; set; }

        public char IndicativoEstornoBaixa { get; set; }

        public string MotivoBaixa { get; set; }
    }
}
