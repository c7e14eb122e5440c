/*
 * Holds one cadastro record as auto-properties with no logic: inscription identifiers, areas,
 * venal value and street address. NovoNumeroInscricaoImobiliaria sits beside
 * NumeroInscricaoImobiliaria, so one instance can carry both values at once.
 */
using System;

namespace JALTENOR.AR.DAL
{
    public class CadastroDTO
    {
        public short CodTipoCadastro { get; set; }
        public string NumeroInscricaoImobiliaria { get; set; }
        public string ChaveInscricao { get; set; }
        public DateTime DataAtualizacaoCadastral { get; set; }
        public string TipoUtilizacaoImovel { get; set; }
        public decimal ValorAreaTerritorial { get; set; }
        public decimal ValorFracaoIdeal { get; set; }
        public decimal ValorAreaEdificada { get; set; }
        public string TipoImovel { get; set; }
        public decimal ValorVenalImovel { get; set; }
        public string DescricaoLogradouroImovel { get; set; }
        public string NumeroImovel { get; set; }
        public string BairroImovel { get; set; }
        public string ComplementoEnderecoImovel { get; set; }
        /// <summary>
        /// CEP is an int, so any leading zero is not part of the stored value.
        /// </summary>
        public int CEP { get; set; }
        public string NovoNumeroInscricaoImobiliaria { get; set; }
    }
}
