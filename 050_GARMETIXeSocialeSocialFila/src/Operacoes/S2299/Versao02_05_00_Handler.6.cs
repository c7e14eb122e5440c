/*
 * Works out a small code (3, 2 or 1) for a termination event from the base-value entries under
 * infoDeslig.verbasResc.infoMV. It first compares the entry coded 1042 with the entry coded 1210,
 * then compares the sum of all other entries with the 1210 value.
 */
using System.Data.SqlClient;
using System.Security.Cryptography.X509Certificates;
using DAL = GARMETIX.GP.DAL;
using ESo = GARMETIX.eSocial.Model;
using ESoUtils = GARMETIX.eSocial.Utils;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Security.Cryptography;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private sbyte PreencherindMV13S(dynamic eventoProcessar)
        {
            decimal VlrIntegralRescisao = 0;
            decimal VlrIntegralFerias = 0;
            decimal VlrUltCtSFerias = 0;

            // A null anywhere in this chain makes foreach throw. A repeated code overwrites the
            // value taken from its earlier entry.
            foreach (dynamic verba in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha)
            {
                if (verba.cdVerba == 1042)
				{
					VlrIntegralRescisao = (decimal)verba.vlIntegral;
				}
                else
                {
                    if (verba.cdVerba == 1210)
                    {
                        VlrIntegralFerias = (decimal)verba.vlIntegral;
					}
                }
                // The 1042 value counts toward this sum too.
                if(verba.cdVerba != 1210)
                    VlrUltCtSFerias = (decimal)(VlrUltCtSFerias + verba.vlIntegral);
			}

            // For example, 1042=500 and 1210=300 gives 3, while 1042=100, other sum 400 and
            // 1210=300 gives 2.
            if (VlrIntegralRescisao >= VlrIntegralFerias)
            {
                return 3;
            }
            else if (VlrUltCtSFerias >= VlrIntegralFerias)
            {
                return 2;
            }
            else if (VlrUltCtSFerias < VlrIntegralFerias)
            {
                return 1;
            }

            return 0;
        }
    }
}
