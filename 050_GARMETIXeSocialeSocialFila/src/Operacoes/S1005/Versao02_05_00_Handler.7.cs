/*
 * Copies the infoApr values from a dynamic event into a new TDadosEstabInfoTrabInfoApr, and
 * returns it unfilled when any level of that path is missing.
 */
using System;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static global::GARMETIX.eSocial.Layouts.ver02_05_00.S1005.TDadosEstabInfoTrabInfoApr PreencherDadosInfoApr(dynamic eventoProcessar)
        {
            var info = new global::GARMETIX.eSocial.Layouts.ver02_05_00.S1005.TDadosEstabInfoTrabInfoApr();

            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr != null)
            {
                // The value is converted at runtime, so a string such as "2" becomes 2, while
                // non-numeric text throws.
                info.contApr = Convert.ToInt32(eventoProcessar.infoEstab.infoTrab.infoApr.contApr);
                info.contEntEd = eventoProcessar.infoEstab.infoTrab.infoApr.contEntEd;

                if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.nrProcJud != null)
                {
                    // Surrounding whitespace is removed, so " 123 " becomes "123"; a missing value
                    // leaves the field unset.
                    info.nrProcJud = eventoProcessar.infoEstab.infoTrab.infoApr.nrProcJud.Trim();
                }
            }

            return info;
        }
    }
}
