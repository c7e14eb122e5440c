/*
 * Turns each judicial-process entry in the dynamic event's infoTSVTermino.verbasResc.procJudTrab
 * into a typed layout item, keeping source order. It is one part of a partial handler class
 * derived from the S2299 version handler.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.eSocial.Utils;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler
    {
        private List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab> PreencherProcJudTrab(dynamic eventoProcessar, eSocialEvtTSVTerminoInfoTSVTermino eSocialDesligamento)
        {
            var infoProcJudLayout = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab>();

            // Every member is read through dynamic binding, so a missing or mistyped property
            // fails only at run time, while this entry is being read.
            foreach (dynamic verbaReferenteProcJud in eventoProcessar?.infoTSVTermino?.verbasResc?.procJudTrab)
            {
                // tpTrib is converted explicitly to sbyte, and nrProcJud is assigned as it stands.
                var horaExtraItemVerbasRescProcJudLayout = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
                {
                    tpTrib = (sbyte)verbaReferenteProcJud.tpTrib,
                    nrProcJud = verbaReferenteProcJud.nrProcJud,

                };

                // When codSusp is null, the layout field is left unset; otherwise ToString turns a
                // numeric value such as 123 into "123".
                if (verbaReferenteProcJud.codSusp != null)
                {
                    horaExtraItemVerbasRescProcJudLayout.codSusp = verbaReferenteProcJud.codSusp.ToString();
                }
                infoProcJudLayout.Add(horaExtraItemVerbasRescProcJudLayout);
            }

            return infoProcJudLayout;
        }

    }
}
