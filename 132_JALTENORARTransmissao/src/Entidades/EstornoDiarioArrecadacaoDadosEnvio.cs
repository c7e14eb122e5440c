using System;

namespace JALTENOR.AR.Transmissao.Entidades
{
    /// <summary>
    /// One reversal of a daily collection entry as the application hands it for sending. Id comes
    /// back from the court as the key of this record's result.
    /// </summary>
    public class EstornoDiarioArrecadacaoDadosEnvio
    {
        public int Id { get; set; }

        public short AnoCodigoSequencialDiarioArrecadacao { get; set; }

        public string CodigoSequencialDiarioArrecadacao { get; set; }

        public long CodigoSequencialEstorno { get; set; }

        public DateTime DataEstorno { get; set; }

        public decimal ValorEstorno { get; set; }

        public string MotivoEstorno { get; set; }
    }
}
