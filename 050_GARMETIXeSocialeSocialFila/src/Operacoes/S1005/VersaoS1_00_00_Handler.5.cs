/*
 * Copies the process number found at infoEstab.infoTrab.infoApr.infoPCD in the dynamic event into
 * a new PCD record for the S1005 layout.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        private TDadosEstabInfoTrabInfoPCD PreencherDadosInfoPCD(dynamic eventoProcessar)
        {
            TDadosEstabInfoTrabInfoPCD item = new TDadosEstabInfoTrabInfoPCD();

            // If any level of the path is missing, the assignment is skipped, so the method still
            // returns a non-null item, left empty when nrProcJud is absent.
            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.infoPCD != null &&
                eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD?.nrProcJud != null)
            {
                item.nrProcJud = eventoProcessar.infoEstab.infoTrab.infoApr.infoPCD.nrProcJud;
            }

            return item;
        }
    }
}
