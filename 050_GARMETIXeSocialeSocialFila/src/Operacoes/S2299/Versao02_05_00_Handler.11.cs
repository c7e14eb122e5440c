/*
 * Normalizes a free-text rubric quantity: text from the first "/", "%" or "D" is cut off, values
 * over seven characters become "0", numeric text is returned as is, and anything else keeps only
 * its digits.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes;
using System;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        protected string RetornaqtdRubr(string varqtdRubr)
        {
            string qtdRubr = varqtdRubr;
            qtdRubr = qtdRubr.ToString().Trim();
            //---------------------------------------------
            if (qtdRubr.Contains("/"))
            {
                int position = qtdRubr.IndexOf("/");
                // A separator at index zero is not cut, so "/5" keeps its slash here and digit
                // stripping later turns it into "5".
                if (position > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, position);
                }
            }
            //---------------------------------------------
            if (qtdRubr.Contains("%"))
            {
                int position = qtdRubr.IndexOf("%");
                if (position > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, position);
                }
            }
            //---------------------------------------------
            if (qtdRubr.Contains("D")) //[32767-DIAS]
            {
                // The match is case-sensitive: "15 DIAS" becomes "15", but a lowercase "d" is not
                // cut.
                int position = qtdRubr.IndexOf("D");
                if (position > 0)
                {
                    qtdRubr = qtdRubr.Substring(0, position).Trim();
                }
            }
            //---------------------------------------------
            if (qtdRubr.Trim().Length > 7)
            {
                // The length is checked after the cuts, so "12345678/2" becomes "12345678" and
                // yields "0".
                return "0";
            }
            //---------------------------------------------
            long teste = 0;
            if (long.TryParse(qtdRubr, out teste))
            {
                return qtdRubr;
            };
            //---------------------------------------------
            decimal testeDecimal = 0;
            // Parsing follows the current culture, so "1,5" is accepted only where a comma is the
            // decimal separator.
            if (decimal.TryParse(qtdRubr, out testeDecimal))
            {
                return qtdRubr;
            };
            //---------------------------------------------
            qtdRubr = new string(qtdRubr.Where(char.IsDigit).ToArray());
            qtdRubr = qtdRubr.ToString().Trim();
            //---------------------------------------------
            return qtdRubr;
        }
    };
}
