using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    /// <summary>
    /// Enum com os tipos de serviços financeiros no arquivo.
    /// </summary>
    public enum TipoServico
    {
        /// <summary>
        /// Lancamento de cobranca tipo.
        /// </summary>
        [ValorRetorno(1)]
        Cobranca = 0,

        /// <summary>
        /// Pagamentos de serviçoes.
        /// </summary>
        [ValorRetorno(3)]
        BoletoDePagamentoEletronico = 1,

        /// <summary>
        /// Conciliacao de extratos bancarios.
        /// </summary>
        [ValorRetorno(4)]
        ConciliacaoBancaria = 2,

        /// <summary>
        /// Baixa de boletos e DDA.
        /// </summary>
        [ValorRetorno(5)]
        Debitos = 3,

        /// <summary>
        /// Custodia de cheques.
        /// </summary>
        [ValorRetorno(6)]
        CustodiaDeCheques = 4,

        /// <summary>
        /// Gestao de caixa das empresas.
        /// </summary>
        [ValorRetorno(7)]
        GestaoDeCaixa = 5,

        /// <summary>
        /// Consulta de informação de margem.
        /// </summary>
        [ValorRetorno(8)]
        ConsultaInformacaoMargem = 6,

        /// <summary>
        /// Consignações de pagamentos.
        /// </summary>
        [ValorRetorno(9)]
        AverbacaoDaConsignacao_Retencao = 7,

        /// <summary>
        /// Pagamento de dividendos
        /// </summary>
        [ValorRetorno(10)]
        PagamentoDividendos = 8,

        /// <summary>
        /// Alterações em débitos
        /// </summary>
        [ValorRetorno(11)]
        ManutencaoDaConsignacao = 9,

        /// <summary>
        /// Consignação de crédito 
        /// </summary>
        [ValorRetorno(12)]
        ConsignacaoDeParcelas = 10,

        /// <summary>
        /// Glosa de parcelas de consignação
        /// </summary>
        [ValorRetorno(13)]
        GlosaDaConsignacao_INSS = 11,

        /// <summary>
        /// Consulta de tributos
        /// </summary>
        [ValorRetorno(14)]
        ConsultaDeTributosAPagar = 12,

        /// <summary>
        /// Pagamento de fornecedores com Boleto Eletrônico Bancário (CRCB e PCDT)
        /// </summary>
        [ValorRetorno(20)]
        PagamentoFornecedor = 13,

        /// <summary>
        /// Pagamento de contas convênio ou tributos
        /// </summary>
        [ValorRetorno(22)]
        PagamentoDeContas_Tributos_Impostos = 14,

        /// <summary>
        /// Transferência entre contas de Instituições de Pagamentos participantes.
        /// </summary>
        [ValorRetorno(23)]
        InteroperabilidadeEntreContasDeInstituicoesDePagamentos = 15,

        /// <summary>
        /// Pagamento com Cartão de compras
        /// </summary>
        [ValorRetorno(25)]
        Compror = 16,

        /// <summary>
        /// Pagamento com Cartão de compras Rotativo
        /// </summary>
        [ValorRetorno(26)]
        ComprorRotativo = 17,

        /// <summary>
        /// Alegação do pagador
        /// </summary>
        [ValorRetorno(29)]
        AlegacaoDoPagador = 18,

        /// <summary>
        /// Pagamento de salários, ordenado mensal, diarista, pró-labore e remuneração de autônomos
        /// </summary>
        [ValorRetorno(30)]
        PagamentoSalarios = 19,

        /// <summary>
        /// Pagamento de honorários
        /// </summary>
        [ValorRetorno(32)]
        PagamentoDeHonorarios = 20,

        /// <summary>
        /// Pagamento de bolsa auxílio
        /// </summary>
        [ValorRetorno(33)]
        PagamentoDeBolsaAuxilio = 21,

        /// <summary>
        /// Pagamento de prebenda/Remuneração a padres e sacerdotes
        /// </summary>
        [ValorRetorno(34)]
        PagamentoDePrebenda_RemuneracaoAPadresESacerdotes = 22,

        /// <summary>
        /// Pagamento a fornecedores eventuais (pessoa física)
        /// </summary>
        [ValorRetorno(40)]
        Vendor = 23,

        /// <summary>
        /// Pagamento a fornecedores eventuais a termo (pessoa física)
        /// </summary>
        [ValorRetorno(41)]
        VendorATermo = 24,

        /// <summary>
        /// Pagamento de sinistros a segurados
        /// </summary>
        [ValorRetorno(50)]
        PagamentoSinistrosSegurados = 25,

        /// <summary>
        /// Pagamento de despesas com viajante em trânsito
        /// </summary>
        [ValorRetorno(60)]
        PagamentoDespesasViajanteEmTransito = 26,

        /// <summary>
        /// Pagamento a autorizados, a exemplo de despachantes, leiloeiros, tradutores e juramentados
        /// </summary>
        [ValorRetorno(70)]
        PagamentoAutorizado = 27,

        /// <summary>
        /// Pagamento a credenciados com a entidade contratante
        /// </summary>
        [ValorRetorno(75)]
        PagamentoCredenciados = 28,

        /// <summary>
        /// Pagamento de Remuneração (vigilantes, jurado, etc)
        /// </summary>
        [ValorRetorno(77)]
        PagamentoDeRemuneracao = 29,

        /// <summary>
        /// Pagamento de representantes comerciais e vendedores autorizados
        /// </summary>
        [ValorRetorno(80)]
        PagamentoRepresentantes_VendedoresAutorizados = 30,

        /// <summary>
        /// Pagamento de benefícios (auxílios e aposentadorias, por exemplo)
        /// </summary>
        [ValorRetorno(90)]
        PagamentoBeneficios = 31,

        /// <summary>
        /// Pagamentos diversos não relacionados nos serviços acima
        /// </summary>
        [ValorRetorno(98)]
        PagamentosDiversos = 32
    }
}
