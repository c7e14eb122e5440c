using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using Dapper;
using Newtonsoft.Json;
using GARMETIX.Extrator.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    /// <summary>
    /// Handler para Versao S2299_v1_00_00 do Layout do Evento
    /// </summary>
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Método responsável por estabelecer o indMV13S do evento 2299
        /// <para>Para Todas as Versões do Layout</para>
        /// </summary>
        /// <param name="eventoProcessar">Evento a ser processado</param>
        /// <returns>Código que será armazenado em indMV13S</returns>
        private sbyte PreencherindMV13S(
            dynamic eventoProcessar
        )
        {
            // Everything the indicator compares is collected in one pass over the severance items.
            decimal vlrRescRend = 0;
            decimal vlrRescFGTS = 0;
            decimal totalFGTS = 0;

            foreach (var verba in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha)
            {
                // If code 1042 or 1210 appears more than once, only the last occurrence is kept.
                if (verba.cdVerba == 1042)
                {
                    vlrRescRend = verba.vlIntegral;
                }
                else if (verba.cdVerba == 1210)
                {
                    vlrRescFGTS = verba.vlIntegral;
                }

                // Every item except 1210 is summed, including 1042 itself, so the total is never
                // below the 1042 amount.
                if (verba.cdVerba != 1210)
                {
                    totalFGTS += verba.vlIntegral;
                }
            }

            // With no items, or neither code present, both values are zero and the result is 3.
            // Example: 1042=500, 1210=800, another item 400 gives a total of 900, which is at
            // least 800, so the result is 2. With the other item at 200, the total is 700 and the
            // result is 1.
            if (vlrRescRend >= vlrRescFGTS)
            {
                return 3;
            }
            else if (totalFGTS >= vlrRescFGTS)
            {
                return 2;
            }
            else if (totalFGTS < vlrRescFGTS)
            {
                return 1;
            }

            return 0;
        }
    }
}
