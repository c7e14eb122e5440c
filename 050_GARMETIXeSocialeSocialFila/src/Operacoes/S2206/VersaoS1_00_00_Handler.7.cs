/*
 * Builds the statutory-regime block of an S-2206 contract-change event from a dynamic source
 * record, turning two integer flags into "N"/"S" text and copying the pension plan type only when
 * it is present.
 */
using GARMETIX.eSocial;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using NLog;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using LayoutS2206 = GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206;
using Hangfire.States;
using Hangfire;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Preenche as informações do regime estatutário.
        /// </summary>
        private eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario PreencherObjetoInfoEstatutario(sbyte tpRegPrev, dynamic eventoProcessar)
        {
            // Each flag maps 0 to "N" and any other value, for example 1 or -1, to "S".
            eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario infoEstatutario = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
            {
                indTetoRGPS = ((int)eventoProcessar.trabalhador.indTetoRGPS == 0) ? "N" : "S",
                indAbonoPerm = ((int)eventoProcessar.trabalhador.indAbonoPerm == 0) ? "N" : "S"
            };

            // When IsNullOrMinValue flags tpPlanRP as absent, the field is not assigned and keeps
            // whatever value construction left it with.
            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpPlanRP))
                infoEstatutario.tpPlanRP = (sbyte)eventoProcessar.trabalhador.tpPlanRP;

            return infoEstatutario;
        }
    }

}
