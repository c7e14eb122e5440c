using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One taxpayer registration as the application hands it for sending. Id comes back from the
    /// court as the key of this record's result.
    /// </summary>
    public class CadastroContribuinteDadosEnvio
    {
        public int Id { get; set; }

        public string NumeroMatricula { get; set; }

        public DateTime DataAtualizacao { get; set; }

        public string NumeroDocumento { get; set; }

        public string NomeComplemento { get; set; }

        public short TipoContribuinte { get; set; }

        public char CadastroAtivo { get; set; }

        public string NovoNumeroMatricula { get; set; }
    }
}
