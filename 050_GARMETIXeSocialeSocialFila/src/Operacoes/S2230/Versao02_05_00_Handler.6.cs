/*
 * Builds the vacation variant of the S2230 temporary-leave event from the common data, adding the
 * leave end date only when the incoming dynamic supplies a real one.
 */
using System;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 ObterEventoFerias(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230 eventoS2230 = ObterEventoDadosComuns(evento, versaoLayout);

            // Null and DateTime.MinValue both count as no end date, so fimAfastamento is left as
            // it was.
            if (evento.iniAfastamento.dtTermAfast != null && evento.iniAfastamento.dtTermAfast != DateTime.MinValue)
            {
                // The end-date section is read here, not created, so it must already exist on the
                // event.
                eSocialEvtAfastTempInfoAfastamentoFimAfastamento fimAfastamento
                    = eventoS2230.evtAfastTemp.infoAfastamento.fimAfastamento;

                fimAfastamento.dtTermAfast = (DateTime)evento.iniAfastamento.dtTermAfast;
            }

            return eventoS2230;
        }
    }
}
