/*
 * Builds the transfDom block of the S2200 admission event for this handler, returning a new object
 * whatever event is passed in.
 */
using GARMETIX.eSocial.Layouts;
using NLog;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        private Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoTransfDom PreencherVinculo_transfDom(object eventoProcessar)
        {
            // Each call returns a fresh instance with default field values.
            return new Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoTransfDom();
        }
    }
}
