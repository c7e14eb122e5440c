/*
 * Launch forms, 32 members with contiguous ordinals 0-31. Each carries a two-digit ValorRetorno
 * code, and the codes have gaps between groups, so no member's ordinal equals its code.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum FormaLancamento
    {
        /// <summary>
        /// Codes start at 1, so ordinal 0 maps to code 1, and (FormaLancamento)1 is
        /// ChequePagamento_Administrativo, not the member with code 1.
        /// </summary>
        [ValorRetorno(01)]
        CreditoEmContaCorrente_Salario = 0,
        [ValorRetorno(02)]
        ChequePagamento_Administrativo = 1,
        [ValorRetorno(03)]
        DOC_TED = 2,
        [ValorRetorno(04)]
        CartaoSalario_SomenteParaTipoDeServico30 = 3,
        [ValorRetorno(05)]
        CreditoEmContaPoupanca = 4,
        [ValorRetorno(10)]
        OP_a_Disposicao = 5,
        [ValorRetorno(11)]
        PagamentoDeContasETributosComCodigoDeBarras = 6,
        /// <summary>
        /// Ordinal 7 carries code 16 after the jump from code 11, so values must be mapped through
        /// ValorRetorno rather than cast.
        /// </summary>
        [ValorRetorno(16)]
        Tributo_DARF_Normal = 7,
        [ValorRetorno(17)]
        Tributo_GPS = 8,
        [ValorRetorno(18)]
        Tributo_DARF_Simples = 9,
        [ValorRetorno(19)]
        Tributo_IPTU_Prefeituras = 10,
        [ValorRetorno(20)]
        PagamentoComAutenticacao = 11,
        [ValorRetorno(21)]
        Tributo_DARJ = 12,
        [ValorRetorno(22)]
        Tributo_GARE_SP_ICMS = 13,
        [ValorRetorno(23)]
        Tributo_GARE_SP_DR = 14,
        [ValorRetorno(24)]
        Tributo_GARE_SP_ITCMD = 15,
        [ValorRetorno(25)]
        Tributo_IPVA = 16,
        [ValorRetorno(26)]
        Tributo_Licenciamento = 17,
        [ValorRetorno(27)]
        Tributo_DPVAT = 18,
        [ValorRetorno(30)]
        LiquidacaoDeTitulosDoProprioBanco = 19,
        [ValorRetorno(31)]
        PagamentoDeTitulosDeOutrosBancos = 20,
        [ValorRetorno(40)]
        ExtratoDeContaCorrente = 21,
        /// <summary>
        /// Code 42 is skipped: this member carries 41 and the next carries 43.
        /// </summary>
        [ValorRetorno(41)]
        TED_OutraTitularidade = 22,
        [ValorRetorno(43)]
        TED_MesmaTitularidade = 23,
        [ValorRetorno(44)]
        TED_Para_TransferenciaDeContaInvestimento = 24,
        [ValorRetorno(50)]
        DebitoEmContaCorrente = 25,
        [ValorRetorno(70)]
        ExtratoParaGestaoDeCaixa = 26,
        [ValorRetorno(71)]
        DepositoJudicialEmContaCorrente = 27,
        /// <summary>
        /// This member name contains a non-ASCII ç, so any lookup by name must match it exactly.
        /// </summary>
        [ValorRetorno(72)]
        DepositoJudicialEmPoupança = 28,
        [ValorRetorno(73)]
        ExtratoDeContaInvestimento = 29,
        [ValorRetorno(80)]
        PagamentoDeTributosMunicipais_ISS_LCP_157_ProprioBanco = 30,
        [ValorRetorno(81)]
        PagamentoDeTributosMunicipais_ISS_LCP_157_OutrosBancos = 31
    }
}
