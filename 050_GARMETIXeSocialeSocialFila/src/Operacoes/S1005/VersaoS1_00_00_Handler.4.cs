/*
 * Fills the process group of an establishment's GILRAT rate data from a dynamic event, reading
 * infoEstab.aliqGilrat.procAdmJudRat and copying each field only when it is present.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using System;
using System.Xml.Serialization;
using GARMETIX.GP.DAL;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        private TDadosEstabAliqGilratProcAdmJudRat PreencherDadosProcAdmJudRat(dynamic eventoProcessar)
        {
            var aliqGilratProcAdmJudRat = new TDadosEstabAliqGilratProcAdmJudRat();

            // When the group is absent, a new object with untouched fields is still returned.
            if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudRat != null)
            {
                if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudRat?.tpProc != null)
                {
                    // Convert.ToInt32 turns a text value such as "1" into 1, and throws on
                    // non-numeric text.
                    aliqGilratProcAdmJudRat.tpProc = Convert.ToInt32(eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.tpProc);
                }

                if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudRat?.nrProc != null)
                {
                    // Assigned without conversion, so the dynamic value's runtime type must fit
                    // the property.
                    aliqGilratProcAdmJudRat.nrProc = eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.nrProc;
                }

                if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudRat?.codSusp != null)
                {
                    aliqGilratProcAdmJudRat.codSusp = Convert.ToString(eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.codSusp);
                }
            }

            return aliqGilratProcAdmJudRat;
        }
    }
}
