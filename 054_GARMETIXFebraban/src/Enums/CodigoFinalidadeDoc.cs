/*
 * Purpose codes for a DOC transfer, each member carrying a ValorRetorno. From
 * PagamentoDeBolsaAuxilio onward the codes run two above the ordinals (14 carries 16), because
 * codes 14 and 15 are not used.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum CodigoFinalidadeDoc
    {
        /// <summary>
        /// Default carries a string while every other member carries an int, so code that reads
        /// Valor sees two types.
        /// </summary>
        [ValorRetorno("")]
        Default = 0,
        [ValorRetorno(01)]
        CreditoEmConta = 1,
        [ValorRetorno(02)]
        PagamentoDeAluguel_Condominio = 2,
        [ValorRetorno(03)]
        PagamentoDeDuplicata_Titulos = 3,
        [ValorRetorno(04)]
        PagamentoDeDividendos = 4,
        [ValorRetorno(05)]
        PagamentoDeMensalidadeEscolar = 5,
        [ValorRetorno(06)]
        PagamentoDeSalarios = 6,
        [ValorRetorno(07)]
        PagamentoAFornecedores = 7,
        /// <summary>
        /// Literals such as 08 and 09 are ordinary decimal ints in C#, not octal.
        /// </summary>
        [ValorRetorno(08)]
        OperacoesDeCambios_Fundos_BolsaDeValores = 8,
        [ValorRetorno(09)]
        RepasseDeArrecadacao_PagamentoDeTributos = 9,
        [ValorRetorno(10)]
        TransferenciaInternacionalEmReal = 10,
        [ValorRetorno(11)]
        DOCParaPoupanca = 11,
        [ValorRetorno(12)]
        DOCParaDepositoJudicial = 12,
        [ValorRetorno(13)]
        Outros = 13,
        [ValorRetorno(16)]
        PagamentoDeBolsaAuxilio = 14,
        [ValorRetorno(17)]
        RemuneracaoACooperado = 15,
        [ValorRetorno(18)]
        PagamentoDeHonorarios = 16,
        [ValorRetorno(19)]
        PagamentoDePrebenda_RemuneracaoAPadresESacerdotes = 17
    }
}
