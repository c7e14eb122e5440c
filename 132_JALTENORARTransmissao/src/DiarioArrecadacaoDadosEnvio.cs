using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One daily collection entry as the application hands it for sending. Id comes back from the
    /// court as the key of this record's result.
    /// </summary>
    public class DiarioArrecadacaoDadosEnvio
    {
        public int Id { get; set; }

        public short AnoCodigoSequencial { get; set; }

        public string CodigoSequencial { get; set; }

        public DateTime DataOperacao { get; set; }

        public short TipoArrecadacao { get; set; }

        public int CodigoEspecificacaoReceita { get; set; }

        public short AnoLancamento { get; set; }

        public string CodigoLancamento { get; set; }

        public decimal ValorCreditoTributario { get; set; }
    }
}
