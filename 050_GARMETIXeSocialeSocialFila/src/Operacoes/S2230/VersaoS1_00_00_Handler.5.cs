/*
 * Copies the vacation acquisition period from the dynamic input event into the S2230 layout
 * object, setting only dates later than DateTime.MinValue.
 */
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private void ObterPeriodoAquisitivoFerias(dynamic eventoProcessar, GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 S2230)
        {
            if (eventoProcessar?.iniAfastamento?.perAquis != null)
            {
                // A default DateTime start date is skipped, so nothing is written for that period.
                if (eventoProcessar?.iniAfastamento?.perAquis.dtInicio > DateTime.MinValue)
                {
                    S2230.evtAfastTemp.infoAfastamento.iniAfastamento.perAquis.dtInicio = eventoProcessar?.iniAfastamento?.perAquis.dtInicio;
                    // The end date is checked only after a start date was copied, so an end date
                    // without a start is ignored.
                    if (eventoProcessar?.iniAfastamento?.perAquis.dtFim > DateTime.MinValue)
                    {
                        S2230.evtAfastTemp.infoAfastamento.iniAfastamento.perAquis.dtFim = eventoProcessar?.iniAfastamento?.perAquis.dtFim;
                    }
                }
            }
        }
    }
}
