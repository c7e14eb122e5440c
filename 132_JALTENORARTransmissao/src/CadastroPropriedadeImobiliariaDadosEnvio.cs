using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One link between a property registration and a taxpayer, as the application hands it for
    /// sending. Id comes back from the court as the key of this record's result.
    /// </summary>
    public class CadastroPropriedadeImobiliariaDadosEnvio
    {
        public long Id { get; set; }

        public string NumeroInscricaoImobiliaria { get; set; }

        public string MatriculaContribuinte { get; set; }

        public DateTime DataAlteracaoTitularidade { get; set; }

        public short CondicaoImovelOuProprietario { get; set; }
    }
}
