/*
 * Turns the dynamic event's infoEstab.infoTrab.infoApr.infoEntEduc rows into layout objects that
 * each carry only a formatted nrInsc.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;


using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;


namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        static List<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.TDadosEstabInfoTrabInfoAprInfoEntEduc> PreencherDadosInfoEntEduc(dynamic eventoProcessar)
        {
            var retorno = new List<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.TDadosEstabInfoTrabInfoAprInfoEntEduc>();

            // The null-conditional chain means a missing level anywhere in the path gives an empty
            // list instead of throwing.
            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.infoEntEduc != null)
            {
                foreach (var row in eventoProcessar.infoEstab.infoTrab.infoApr.infoEntEduc)
                {
                    // Rows without nrInsc are skipped, so the result can hold fewer items than the
                    // source.
                    if (row.nrInsc != null)
                    {
                        var novoAprEntEduc = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.TDadosEstabInfoTrabInfoAprInfoEntEduc();

                        // The dynamic value is converted to a string before FormatarCampoNrInsc
                        // formats it.
                        novoAprEntEduc.nrInsc = FormatarCampoNrInsc(Convert.ToString(row.nrInsc));

                        retorno.Add(novoAprEntEduc);
                    }
                }

            }

            // The result is never null; callers get an empty list when nothing qualifies.
            return retorno;
        }
    }
}
