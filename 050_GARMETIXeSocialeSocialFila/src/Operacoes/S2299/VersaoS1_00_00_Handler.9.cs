/*
 * Converts parts of a dynamic termination event into typed S-2299 layout objects: one helper turns
 * each judicial-process entry under the termination pay data into a typed item, and another wraps
 * each observation text in its own object. Each helper returns a new list, in input order, for the
 * caller to attach to the event.
 */
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using NLog;
using System.Collections.Generic;
using Newtonsoft.Json;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using Dapper;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> PreencherProcJudTrab(dynamic eventoProcessar)
        {
            var result = new List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab>();

            // The ?. chain does not stop the loop, so the caller must supply the procJudTrab list.
            foreach (dynamic pjt in eventoProcessar?.infoDeslig?.verbasResc?.procJudTrab)
            {
                var rpjt = new eSocialEvtDesligInfoDesligVerbasRescProcJudTrab();
                // The dynamic value is converted to sbyte at runtime.
                rpjt.tpTrib = (sbyte)pjt.tpTrib;
                rpjt.nrProcJud = pjt.nrProcJud;
                // codSusp is copied as a string only when present; otherwise it keeps the object's
                // default.
                if (pjt.codSusp != null)
                {
                    rpjt.codSusp = pjt.codSusp.ToString();
                }
                result.Add(rpjt);
            }

            return result;
        }

        private List<eSocialEvtDesligInfoDesligObservacoes> PreencherObservacoes(dynamic eventoProcessar, eSocialEvtDesligInfoDeslig eSocialDesligamento)
        {
            var result = new List<eSocialEvtDesligInfoDesligObservacoes>();

            // Each observation is assigned as is, so each item must already be text.
            foreach (dynamic obs in eventoProcessar?.infoDeslig?.observacoes)
            {
                var eSocialEvtDesligInfoDesligObs = new eSocialEvtDesligInfoDesligObservacoes();
                eSocialEvtDesligInfoDesligObs.observacao = obs;

                result.Add(eSocialEvtDesligInfoDesligObs);
            }

            return result;
        }

    }
}
