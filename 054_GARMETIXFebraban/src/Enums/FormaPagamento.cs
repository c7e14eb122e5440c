/*
 * Three payment forms whose ValorRetorno codes 1-3 sit one above the ordinals 0-2.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum FormaPagamento
    {
        [ValorRetorno(01)]
        DebitoContaCorrente = 0,
        [ValorRetorno(02)]
        DebitoEmprestimo_Financiamento = 1,
        [ValorRetorno(03)]
        DebitoCartaoDeCredito = 2
    }
}
