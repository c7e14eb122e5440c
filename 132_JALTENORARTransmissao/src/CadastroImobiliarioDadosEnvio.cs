using System;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// One property registration as the application hands it for sending. Id comes back from the
    /// court as the key of this record's result.
    /// </summary>
    public class CadastroImobiliarioDadosEnvio
    {
        public int Id { get; set; }

        public string NumeroInscricaoImobiliaria { get; set; }

        public DateTime DataAtualizacaoCadastral { get; set; }

        public short CodigoTipoUtilizacaoImovel { get; set; }

        public decimal AreaTerritorial { get; set; }

        public decimal FracaoIdeal { get; set; }

        public decimal AreaEdificadaImovel { get; set; }

        public short CodigoTipoImovel { get; set; }

        public decimal ValorVenalImovel { get; set; }

        public string DescricaoLogradouroImovel { get; set; }

        public string NumeroImovel { get; set; }

        public string BairroImovel { get; set; }

        public string ComplementoEnderecoImovel { get; set; }

        public string CepImovel { get; set; }

        public string NovoNumeroInscricaoImobiliaria { get; set; }
    }
}
