/*
 * Recording densities; ValorRetorno 000 is simply int 0, and the others carry 1600 and 6250.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum DensidadeGravacaoArquivo
    {
        [ValorRetorno(000)]
        Default = 0,
        [ValorRetorno(1600)]
        BPI1600 = 1,
        [ValorRetorno(6250)]
        BPI6250 = 2
    }
}
