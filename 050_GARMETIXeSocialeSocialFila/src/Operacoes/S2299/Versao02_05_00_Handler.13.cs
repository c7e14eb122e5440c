/*
 * Decides whether to generate the VerbasResc group: yes only when the event's dtDeslig falls on or
 * after the periodic start date for its environment.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using System;
using GARMETIX.eSocial.Layouts;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private bool DeveGerarGrupoVerbasResc(dynamic evt)
        {
            if (evt?.infoDeslig?.dtDeslig != null)
            {
                // Without tpAmb, the ProducaoRestrita start date applies.
                EnumAmbienteESocial envio = EnumAmbienteESocial.ProducaoRestrita;
                if (evt.ideEvento.tpAmb != null)
                {
                    envio = (EnumAmbienteESocial)(evt.ideEvento.tpAmb);
                }

                DateTime dataMinimaEnvio = ParametrosESocialExtrator.ObterDataInicioPeriodicos(envio);

                // A dtDeslig equal to the start date also qualifies.
                if ((DateTime)evt.infoDeslig.dtDeslig >= dataMinimaEnvio)
                {
                    return true;
                }
            }

            // A null evt, infoDeslig or dtDeslig also ends here.
            return false;
        }
    }
}
