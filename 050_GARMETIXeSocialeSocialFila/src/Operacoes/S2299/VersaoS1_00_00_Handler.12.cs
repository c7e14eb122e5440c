/*
 * Normalizes a rubric quantity string by trimming it and cutting it at the first "/", "%" or "D".
 * It returns "0" when more than seven characters remain. A value that parses as a long or decimal
 * is returned as is, and anything else is reduced to its digits.
 */
using System;
using System.Linq;
using System.Data;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using NLog;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        protected string RetornaqtdRubr(string varqtdRubr)
        {
            string qtdRubr = varqtdRubr;

            qtdRubr = qtdRubr.ToString().Trim();

            // A separator only cuts when it is not at index 0, so "30/220" becomes "30" while "/5"
            // stays whole.
            if (qtdRubr.Contains("/"))
            {
                int qtdcaracte = qtdRubr.IndexOf("/");
                if (qtdcaracte > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, qtdcaracte);
                }
            }

            if (qtdRubr.Contains("%"))
            {
                int qtdcaracte = qtdRubr.IndexOf("%");
                if (qtdcaracte > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, qtdcaracte);
                }
            }
            // The match is case-sensitive, so "15D" becomes "15" but "15d" is left whole.
            if (qtdRubr.Contains("D"))
            {
                int qtdcaracte = qtdRubr.IndexOf("D");
                if (qtdcaracte > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, qtdcaracte).Trim();
                }
            }

            // The length check trims, but the string kept afterwards may still carry a trailing
            // space.
            if (qtdRubr.Trim().Length > 7)
            {
                return "0";
            }

            long varNumerolong = 0;
            if (long.TryParse(qtdRubr, out varNumerolong))
            {
                return qtdRubr;
            }

            // This parse uses the current culture, so a comma value such as "12,5" passes only
            // where comma is the decimal separator.
            decimal varNumerodecimal = 0;
            if (decimal.TryParse(qtdRubr, out varNumerodecimal))
            {
                return qtdRubr;
            }

            // This is reached only when neither parse succeeds, so "1a2" becomes "12".
            qtdRubr = new string(qtdRubr.Where(char.IsDigit).ToArray());

            qtdRubr = qtdRubr.ToString().Trim();

            return qtdRubr;
        }
    }
}
