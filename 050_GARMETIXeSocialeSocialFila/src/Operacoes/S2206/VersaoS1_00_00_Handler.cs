/*
 * Claims only event 2206 under layout version v_S_01_00_00 by overriding PodeProcessar from
 * HandlerLayoutNaoPeriodico.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Both must match, so event 2206 under any other layout version returns false.
            if ((int)evento == 2206 && versaoLayout == EnumVersaoLayout.v_S_01_00_00)
            {
                return true;
            }

            return false;
        }
    }
}
