/*
 * Normalizes an address complement for the S-2400 layout by trimming it and shortening long values
 * so the result never exceeds 30 characters.
 */
using System;
using System.Linq;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public string PreencherComplementoEndereco(dynamic complemento)
        {
            string resultado = string.Empty;

            // Null, empty or whitespace-only input returns an empty string.
            if (!string.IsNullOrWhiteSpace(complemento))
            {
                resultado = complemento.Trim();

                // Example: a 32-character value containing " CU" becomes its first 26 characters
                // plus " C.", which is 29 characters.
                if (resultado.Length >= 30 && resultado.ToUpper().PadRight(3).Contains(" CU"))
                {
                    resultado = resultado.Substring(0, 26) + " C.";
                }
                else if (resultado.Length > 30)
                {
                    // A value of exactly 30 characters without " CU" skips both branches and stays
                    // unchanged.
                    resultado = resultado.Substring(0, 29);
                }
            }

            return resultado;
        }
    }
}
