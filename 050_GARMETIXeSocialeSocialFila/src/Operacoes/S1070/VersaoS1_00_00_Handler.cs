/*
 * Lets this handler accept an event only when it is event 1070 in layout version ver02_05_00.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Compares the enum's numeric value, so any member equal to 1070 matches.
            if ((int)evento == 1070 && versaoLayout == EnumVersaoLayout.ver02_05_00)
                return true;


            return false;
        }
    }
}
