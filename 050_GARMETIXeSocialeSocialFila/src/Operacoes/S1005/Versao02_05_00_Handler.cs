/*
 * Marks this handler as the one for S1005 events at layout version 02.05.00 by overriding
 * PodeProcessar.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
        {
            public override bool PodeProcessar(Layouts.EnumEvento evento, Layouts.EnumVersaoLayout versaoLayout)
            {
                // Both the event and the version must match, so any other pairing returns false.
                return evento == Layouts.EnumEvento.S1005 && versaoLayout == Layouts.EnumVersaoLayout.ver02_05_00;
        }
    }

}
