/*
 * Decides whether the VerbasResc group is generated: a dismissal dated before the environment's
 * periodic start date excludes it, otherwise ValidaRegrasVerbasRescisorias decides.
 */
using GARMETIX.eSocial.Layouts;
using System;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.DAL;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private bool DeveGerarGrupoVerbasResc(dynamic evt)
        {
            if (evt != null && evt.infoDeslig != null && evt.infoDeslig.dtDeslig != null)
            {
                // Falls back to ProducaoRestrita when the event has no tpAmb, so the start-date
                // lookup still gets an environment.
                var ambiente = EnumAmbienteESocial.ProducaoRestrita;
                if (evt.ideEvento.tpAmb != null)
                {
                    ambiente = (EnumAmbienteESocial)evt.ideEvento.tpAmb;
                }
                DateTime dataInicioPeriodicos = ParametrosESocialExtrator.ObterDataInicioPeriodicos(ambiente);
                if ((DateTime)evt.infoDeslig.dtDeslig < dataInicioPeriodicos) return false;
            }

            // Also reached when the event, infoDeslig or dtDeslig is null, which skips the date
            // cutoff.
            return ValidaRegrasVerbasRescisorias(evt);
        }
    }
}
