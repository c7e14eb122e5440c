/*
 * Copies an establishment's administrative or judicial process data for its FAP rate from a
 * dynamically typed event into a layout object, filling only the fields that are present.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private TDadosEstabAliqGilratProcAdmJudFap PreencherDadosProcAdmJudFap(dynamic eventoProcessar)
        {
            TDadosEstabAliqGilratProcAdmJudFap estabAliqGilrat = new TDadosEstabAliqGilratProcAdmJudFap();

            // The null-conditional chain means a missing infoEstab, aliqGilrat or procAdmJudFap
            // yields an empty object rather than null.
            if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudFap != null)
            {
                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.tpProc != null)
                {
                    // A non-numeric tpProc makes Convert.ToInt32 throw a FormatException.
                    estabAliqGilrat.tpProc = Convert.ToInt32(eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.tpProc);
                }
                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.nrProc != null)
                {
                    estabAliqGilrat.nrProc = eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.nrProc;
                }
                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.codSusp != null)
                {
                    // codSusp is stored as text, so a numeric 5 becomes "5".
                    estabAliqGilrat.codSusp = Convert.ToString(eventoProcessar.infoEstab.aliqGilrat.procAdmJudFap.codSusp);
                }
            }

            return estabAliqGilrat;
        }
    }
}
