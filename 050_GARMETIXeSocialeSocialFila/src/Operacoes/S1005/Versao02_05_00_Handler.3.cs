/*
 * Builds a procAdmJudRat layout object from a dynamic event by reading
 * infoEstab.aliqGilrat.procAdmJudRat and copying only the fields that are present, converting
 * tpProc to int and codSusp to string.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private TDadosEstabAliqGilratProcAdmJudRat PreencherDadosProcAdmJudRat(dynamic eventoProcessar)
        {
            var procAdmJudRat = new TDadosEstabAliqGilratProcAdmJudRat();

            // If infoEstab, aliqGilrat or procAdmJudRat is missing, an empty object is returned
            // rather than null.
            if (eventoProcessar.infoEstab?.aliqGilrat?.procAdmJudRat != null)
            {
                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.tpProc != null)
                {
                    // Accepts numeric values or numeric text such as "1"; non-numeric text throws.
                    procAdmJudRat.tpProc = Convert.ToInt32(eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.tpProc);
                }
                
                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.nrProc != null)
                {
                    // No conversion here, so the dynamic value must already fit the property's
                    // type.
                    procAdmJudRat.nrProc = eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.nrProc;
                }

                if (eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.codSusp != null)
                {
                    procAdmJudRat.codSusp = Convert.ToString(eventoProcessar.infoEstab.aliqGilrat.procAdmJudRat.codSusp);
                }
            }

            return procAdmJudRat;
        }
    }
}
