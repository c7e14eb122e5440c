/*
 * Makes this layout-table handler accept only S1005 events in layout version v_S_01_00_00.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // Both values must match, so an S1005 event with any other layout version is declined.
            return evento == EnumEvento.S1005 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
        }
    }
}
