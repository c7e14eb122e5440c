/*
 * Builds the termination block of an S-2300 start event from dynamic input, copying the
 * termination date only when present.
 */
using GARMETIX.eSocial.Model;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
   public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {

        GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioTermino PreencherTermino(dynamic infoTSVInicio)
        {
            var evt = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioTermino();
            // A null input, termino or dtTerm skips the copy, so dtTerm stays unset.
            if (infoTSVInicio?.termino?.dtTerm != null)
            {
                evt.dtTerm = infoTSVInicio.termino.dtTerm;
            }

            // A non-null block is always returned, even when no date was copied.
            return evt;
        }

    }
}
