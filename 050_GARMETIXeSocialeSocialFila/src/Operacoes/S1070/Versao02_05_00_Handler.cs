/*
 * Accepts an event for processing only when it is S1070 under layout version 02_05_00.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Any other event or version yields false.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
            => evento == EnumEvento.S1070 && versaoLayout == EnumVersaoLayout.ver02_05_00;
    }
}
