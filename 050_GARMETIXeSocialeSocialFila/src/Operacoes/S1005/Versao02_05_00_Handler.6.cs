/*
 * Builds the educational-entity list for an S1005 establishment from a dynamic event object,
 * copying each entry's nrInsc as a string.
 */
using System;
using System.Collections.Generic;


using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler: HandlerLayoutTabela
    {
        
            private static List<TDadosEstabInfoTrabInfoAprInfoEntEduc> PreencherDadosInfoEntEduc(dynamic eventoProcessar)
            {
                List<TDadosEstabInfoTrabInfoAprInfoEntEduc> infoEntEduc = new List<TDadosEstabInfoTrabInfoAprInfoEntEduc>();

                // If any level of this chain is missing, the loop is skipped and an empty list is
                // returned.
                if (eventoProcessar?.infoEstab?.infoTrab?.infoApr?.infoEntEduc != null)
                {
                    foreach (var i in eventoProcessar.infoEstab.infoTrab.infoApr.infoEntEduc)
                    {
                        // Entries without nrInsc are dropped rather than added with an empty
                        // required field.
                        if (i.nrInsc != null)
                        {
                            var infoEntEducEvento = new TDadosEstabInfoTrabInfoAprInfoEntEduc()
                            {
                                // Campo Obrigatório
                                nrInsc = Convert.ToString(i.nrInsc)
                            };

                            infoEntEduc.Add(infoEntEducEvento);
                        }
                    }
                }

                // The result is never null, only possibly empty.
                return infoEntEduc;
            }        
    }

}
