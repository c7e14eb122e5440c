/*
 * Supported banks, each field tagged with BancoAttribute values. ISPB numbers are ints, so a value
 * such as 2038232 keeps no leading zeros.
 */
using GARMETIX.Febraban.AtributosCustomizados;

namespace GARMETIX.Febraban.Enums
{
    public enum Banco
    {
        [Banco(237, "BANCO BRADESCO S.A", 89, DensidadeGravacaoArquivo.BPI1600, 60746948)]
        Bradesco = 0,
        [Banco(756, "SICOOB", 87, DensidadeGravacaoArquivo.Default, 2038232)]
        Sicoob = 1,
        [Banco(133, "CRESOL", 103, DensidadeGravacaoArquivo.Default, 10398952, "REM")]
        Cresol = 2
    }
}
