/*
 * Extension methods that split a decimal into its integer part and a given number of fractional
 * digits as an integer.
 */
using System;
using System.Text;

namespace GARMETIX.Febraban.Helpers
{
    public static class DecimalHelper
    {
        public static long ParteInteira(this decimal valor)
        {
            // Truncate cuts toward zero: 12.34 gives 12 and -12.34 gives -12.
            return (long)Math.Truncate(valor);
        }

        public static long ParteDecimal(this decimal valor, int casasDecimais)
        {
            return ObterCasasDecimais(valor, casasDecimais);
        }

        private static int ObterCasasDecimais(decimal valor, int casasDecimais)
        {
            // Works through double. For 12.34 with 2 places: 12.34 - 12 = 0.34, times 100 is 34
            // after Convert.ToInt32 rounding.
            return Convert.ToInt32((double)(valor - Math.Floor(valor)) * Math.Pow(10, casasDecimais));
        }

        private static int QuantidadeCasasDecimais(decimal valor)
        {
            // Reads the scale byte of the decimal's flags word, so 1.250m gives 3.
            return BitConverter.GetBytes(decimal.GetBits(valor)[3])[2];
        }
    }
}
