/*
 * Assessment period codes: Mensal is 1 and Anual 2; 0 names neither.
 */
namespace GARMETIX.GP.Utils
{
    using System.ComponentModel;

    public enum PeriodoApuracao
    {
        [Description("Mensal")]
        Mensal = 1,

        [Description("Anual (13° salário)")]
        Anual = 2
    }
}
