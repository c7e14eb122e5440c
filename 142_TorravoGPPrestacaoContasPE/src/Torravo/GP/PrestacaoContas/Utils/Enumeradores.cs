namespace Torravo.GP.PrestacaoContas.Utils
{
    /// <summary>
    /// Codes the PE repositories write into the history queries and the export tables.
    /// </summary>
    public static class Enumeradores
    {
        /// <summary>
        /// Admissao to Aposentadoria fill TipoMovimento (see Enums.TipoMovimento); the others are
        /// the TCE-PE personal act codes (see Enums.TipoAtoPessoalPE). A secondment's return is its
        /// code plus 20.
        /// </summary>
        public enum AtosPessoal
        {
            Admissao = 1,
            Demissao = 2,
            Afastamento = 3,
            Aposentadoria = 4,
            Reintegracao = 20,
            Aproveitamento = 22,
            ObitoExoneracao = 80,
            Cedenciaonusempresa = 101,
            Cedenciaonusrecebedor = 102,
            PromocaoProgresso = 140,
            MudancaLotacao = 143
        }

        /// <summary>
        /// TCE-PE movement types (see Enums.TipoMovimentacaoPE): entry, exit, start, end, other.
        /// </summary>
        public enum MovimentacaoPessoal
        {
            Reintegrado = 1,
            Aproveitamento = 1,
            Obito = 2,
            Afastado = 3,
            Cedido = 3,
            Reafastado = 4,
            Recedido = 4,
            Promovido = 5,
            MudancaLotacao = 5
        }

        /// <summary>
        /// Idarquivo of the export snapshot tables (TCEPEArquivo*, TCEPEArquivoGerado).
        /// </summary>
        public enum TipoArquivo
        {
            ClasseNivelFaixa = 1,
            Vinculo = 2,
            Dependente = 3,
            HistoricoFuncional = 4
        }
    }
}
