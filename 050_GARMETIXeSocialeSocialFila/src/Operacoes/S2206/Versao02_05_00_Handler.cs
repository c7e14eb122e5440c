/*
 * Claims only event 2206 under layout version 02.05.00 for this non-periodic layout handler.
 */
using GARMETIX.eSocial.Layouts;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2206
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        public override Boolean PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
        {
            // The event is compared by its numeric code; any other event or version returns false.
            return
                (Int32)evento == 2206 &&
                versaoLayout == EnumVersaoLayout.ver02_05_00;
        }

    }
}
