/*
 * Derives an sbyte indicator from the termination event's valoresBaseInnsFolha list by comparing
 * the code-1039 amount and a running total against the code-1209 amount.
 */
using AutoMapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using System.Xml.Serialization;
using GARMETIX.eSocial.Utils;
using NLog;
using Model = GARMETIX.eSocial.Model;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns 3, 2 or 1 from the comparisons below; eventoProcessar is dynamic, so its member
        /// names are resolved at run time.
        /// </summary>
        private sbyte PreencherindMV(dynamic eventoProcessar)
        {
            decimal maiorRemuneracao = 0;
            decimal maiorValorPrevidenciario = 0;
            decimal maiorRPPS = 0;
            foreach (dynamic item in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha)
            {
                // For codes 1039 and 1209 the last matching vlIntegral wins, because the value is
                // assigned rather than compared.
                if (item.cdVerba == 1039)
                {
                    maiorRemuneracao = item.vlIntegral;
                        
                }else if(item.cdVerba == 1209)
                {
                    maiorValorPrevidenciario = item.vlIntegral;

                }

                // Totals every value except code 1209, and that includes code 1039.
                if (item.cdVerba != 1209)
                {
                    maiorRPPS = maiorRPPS + item.vlIntegral;
                }
            }

            if (maiorRemuneracao >= maiorValorPrevidenciario)
            {
                return (sbyte)3;
            }
            else if (maiorRPPS >= maiorValorPrevidenciario)
            {
                return (sbyte)2;
            }
            else if (maiorRPPS < maiorValorPrevidenciario)
            {
                return (sbyte)1;
            }

            return (sbyte)0;
        }
    }
}
