/*
 * Trims a dynamic address complement and shortens long values so most results fit within 29
 * characters.
 */
using System;
using System.Linq;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using Newtonsoft.Json.Linq;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.Comuns;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public string PreencherComplementoEndereco(dynamic complemento)
        {
            string resultado = string.Empty;

            // A null or whitespace-only complement yields an empty string, not null.
            if (string.IsNullOrWhiteSpace(complemento))
            {
                return resultado;
            }

            resultado = complemento.Trim();

            // The " CU" match ignores case; for example, a 34-character value containing it
            // becomes its first 26 characters plus " C.", 29 in total.
            if (resultado.Length >= 30 && resultado.ToUpper().PadRight(3).Contains(" CU"))
            {
                return resultado.Substring(0, 26) + " C.";
            }
            else if (resultado.Length > 30)
            {
                // Only lengths above 30 reach this cut, so a 30-character value without " CU"
                // comes back unchanged.
                resultado = resultado.Substring(0, 29);
            }

            return resultado;
        }
    }
}
