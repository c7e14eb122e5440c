using GARMETIX.eSocial.Layouts;
using LayoutsESocial.Versao02_05_00.TabelasProcesso;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        /// <summary>
        /// Both the event and the layout version must match; any other version of S1070 is declined
        /// here.
        /// </summary>
        public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
            => evento == EnumEvento.S1070 && versaoLayout == EnumVersaoLayout.v02_05_00;
    }
}
