/*
 * Checks a PIS number. It must be exactly eleven digits, and its last digit must equal a mod-11
 * check digit computed from the first ten digits with fixed weights.
 */
using System;
using System.Linq;

namespace Torravo.GP.PrestacaoContas.Utils
{
    public static class ValidaPIS
    {
        public static class ValidaPis
        {
            public static bool IsPis(string pis)
            {
                if (string.IsNullOrEmpty(pis))
                    return false;

                //Verifica se é somente números       
                if (!pis.All(char.IsDigit))
                {
                    return false;
                }

                int[] multiplicador = new int[10] { 3, 2, 9, 8, 7, 6, 5, 4, 3, 2 };

                if (pis.Trim().Length != 11)
                    return false;

                pis = pis.Trim();
                pis = pis.Replace("-", "").Replace(".", "").PadLeft(11, '0');

                int soma = 0;
                int resto = 0;

                // Example: for "1234567890x" the weighted sum is 3+4+27+32+35+36+35+32+27+0 = 231,
                // and 231 % 11 = 0, so the expected check digit is 0.
                for (int i = 0; i < 10; i++)
                    soma += int.Parse(pis[i].ToString()) * multiplicador[i];

                resto = soma % 11;
                // Remainders 0 and 1 map to 0, and any other remainder r maps to 11 - r, so the
                // check digit is always a single digit from 0 to 9.
                if (resto < 2)
                {
                    resto = 0;
                }
                else
                {
                    resto = 11 - resto;
                }

                return pis.EndsWith(resto.ToString());
            }
        }
    }
}
