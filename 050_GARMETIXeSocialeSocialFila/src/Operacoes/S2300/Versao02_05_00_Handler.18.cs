/*
 * Adds to the handler a predicate that is true only when an event's nested infoTrabCedido fields
 * match one fixed combination.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        public bool EhCedenciaComFgts(dynamic eventoProcessar)
        {
            // The ?. chain guards only this first test; && short-circuiting then skips the later
            // member accesses when it is null. categOrig is padded to three digits, so 721 and
            // "721" both match.
            return eventoProcessar?.infoTSVInicio?.infoComplementares?.infoTrabCedido != null &&
            eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.TpMvto == 1 &&
            eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig != null &&
            eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.categOrig.ToString().PadLeft(3, '0') == "721" &&
            eventoProcessar.infoTSVInicio.infoComplementares.infoTrabCedido.inPagamento == 0;
        }
    }
}
