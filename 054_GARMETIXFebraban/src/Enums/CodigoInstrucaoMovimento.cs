/*
 * Instruction codes for a detail record. Each member carries both a ValorRetorno code and a
 * System.ComponentModel Description with readable text, and the codes diverge from the ordinals:
 * ExclusaoDoRegistroDetalheIncluidoAnteriormente is 11 as an enum value but carries 99.
 */
using GARMETIX.Febraban.AtributosCustomizados;
using System.ComponentModel;

namespace GARMETIX.Febraban.Enums
{
    public enum CodigoInstrucaoMovimento
    {
        /// <summary>
        /// Ordinal and code are both 0 here, and this member is the ServicoMovimento default.
        /// </summary>
        [ValorRetorno(0)]
        [Description("Inclusão de Registro Detalhe Liberado")]
        InclusaoDeRegistroDetalheLiberado = 0,
        /// <summary>
        /// The codes jump from 0 to 9 while the ordinals stay contiguous, so casting 9 to this enum
        /// gives EstornoPorDevolucaoDaCamaraCentralizadora_SomenteParaTipoDeMovimento_3, not this
        /// member.
        /// </summary>
        [ValorRetorno(9)]
        [Description("Inclusão do Registro Detalhe Bloqueado")]
        InclusaoDoRegistroDetalheBloqueado = 1,
        [ValorRetorno(10)]
        [Description("Alteração do Pagamento Liberado para Bloqueado (Bloqueio)")]
        AlteracaoDoPagamentoLiberadoParaBloqueado_Bloqueio = 2,
        [ValorRetorno(11)]
        [Description("Alteração do Pagamento Bloqueado para Liberado (Liberação)")]
        AlteracaoDoPagamentoBloqueadoParaLiberado_Liberacao = 3,
        [ValorRetorno(17)]
        [Description("Alteração do Valor do Título")]
        AlteracaoDoValorDoTitulo = 4,
        [ValorRetorno(19)]
        [Description("Alteração da Data de Pagamento")]
        AlteracaodaDataDePagamento = 5,
        [ValorRetorno(23)]
        [Description("Pagamento Direto ao Fornecedor - Baixar")]
        PagamentoDiretoAoFornecedor_Baixar = 6,
        [ValorRetorno(25)]
        [Description("Manutenção em Carteira - Não Pagar")]
        ManutencaoEmCarteira_NaoPagar = 7,
        [ValorRetorno(27)]
        [Description("Retirada de Carteira - Não Pagar")]
        RetiradaDeCarteira_NaoPagar = 8,
        /// <summary>
        /// The name ties this member to movement type 3, TipoMovimento.Estorno_SomenteParaRetorno,
        /// but the enum itself holds no such constraint.
        /// </summary>
        [ValorRetorno(33)]
        [Description("Estorno por Devolução da Câmara Centralizadora")]
        EstornoPorDevolucaoDaCamaraCentralizadora_SomenteParaTipoDeMovimento_3 = 9,
        [ValorRetorno(40)]
        [Description("Alegação do Pagador")]
        AlegacaoDoPagador = 10,
        [ValorRetorno(99)]
        [Description("Exclusão do Registro Detalhe Incluído Anteriormente")]
        ExclusaoDoRegistroDetalheIncluidoAnteriormente = 11
    }
}
