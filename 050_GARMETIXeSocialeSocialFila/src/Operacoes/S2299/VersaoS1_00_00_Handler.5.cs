/*
 * Turns the termination event's base value list into an indicator by weighing the code 1039 amount
 * and the non-1209 total against the code 1209 amount.
 */
using NLog;
using System.Runtime.Remoting.Messaging;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private sbyte PreencherindMV(dynamic eventoProcessar)
        {
            decimal vlIntegral = 0;
            decimal vlCfgIntegral = 0;
            decimal vlRecDonoCliente = 0;

            // A repeated 1039 or 1209 keeps the last value, and code 1039 also counts toward the
            // sum.
            foreach (var verba in eventoProcessar?.infoDeslig?.verbasResc?.infoMV?.valoresBaseInnsFolha)
            {
                if (verba.cdVerba == 1039)
                {
                    vlIntegral = verba.vlIntegral;
                }
                else if (verba.cdVerba == 1209)
                {
                    vlCfgIntegral = verba.vlIntegral;
                }

                if (verba.cdVerba != 1209)
                {
                    vlRecDonoCliente += verba.vlIntegral;
                }
            }

            // Example: 1039=500, 1209=800 and other entries of 400 give a sum of 900, so 2 is
            // returned.
            if (vlIntegral >= vlCfgIntegral)
                return 3;
            if (vlRecDonoCliente >= vlCfgIntegral)
                return 2;
            if (vlRecDonoCliente < vlCfgIntegral)
                return 1;
            return 0;
        }
    }
}
