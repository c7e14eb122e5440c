using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    /// <summary>
    /// Enum com a descrição da composição de dados do arquivo.
    /// </summary>
    public enum TipoOperacao
    {
        /// <summary>
        /// Tipo operacao de lancamento a credito, pagamento.
        /// </summary>
        [ValorRetorno("C")]
        LancamentoACredito = 0,

        /// <summary>
        /// Tipo operacao de lancamento a debito.
        /// </summary>
        [ValorRetorno("D")]
        LancamentoADebito = 1,

        /// <summary>
        /// Tipo operacao no arquivo de extrato para conciliação.
        /// </summary>
        [ValorRetorno("E")]
        ExtratoParaConciliacao = 2,

        /// <summary>
        /// Tipo operacao no arquivo de extrato para gestão de caixa.
        /// </summary>
        [ValorRetorno("G")]
        ExtratoParaGestaoDeCaixa = 3,

        /// <summary>
        /// Tipo operacao informação de titulos.
        /// </summary>
        [ValorRetorno("I")]
        InformacoesDeTitulosCapturadosDoProprioBanco = 4,

        /// <summary>
        /// Tipo operacao arquivo remessa.
        /// </summary>
        [ValorRetorno("R")]
        ArquivoRemessa = 5,

        /// <summary>
        /// Tipo operacao arquivo retorno.
        /// </summary>
        [ValorRetorno("T")]
        ArquivoRetorno = 6
    }
}
