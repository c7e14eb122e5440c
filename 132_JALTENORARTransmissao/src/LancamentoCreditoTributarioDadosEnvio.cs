using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One tax credit assessment as the application hands it for sending. Id comes back from the
    /// court as the key of this record's result.
    /// </summary>
    public class LancamentoCreditoTributarioDadosEnvio
    {
        public long Id { get; set; }

        public short AnoLancamento { get; set; }

        public string CodigoLancamento { get; set; }

        public short CodigoTipoCredito { get; set; }

        public short CodigoTipoOperacao { get; set; }

        public DateTime DataLancamento { get; set; }

        public int AnoMesCompetencia { get; set; }

        public string NumeroInscricaoImobiliaria { get; set; }

        public string NumeroMatriculaContribuinte { get; set; }

        public decimal ValorLancamento { get; set; }
    }
}
