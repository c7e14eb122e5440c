/*
 * Builds a TDadosEstabInfoTrab from the dynamic event, copying only regPt when the
 * infoEstab.infoTrab.infoApr chain exists.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static TDadosEstabInfoTrab PreencherDadosInfoTrab(dynamic eventoProcessar)
        {
            TDadosEstabInfoTrab infoTrab = new TDadosEstabInfoTrab();

            // A null infoEstab, infoTrab or infoApr ends the chain without throwing, so the object
            // is returned without regPt set.
            if (eventoProcessar?.infoEstab?.infoTrab?.infoApr != null)
            {
                if (eventoProcessar.infoEstab.infoTrab.infoApr.regPt != null)
                {
                    // Convert.ToInt32 turns a string "2" into 2; a non-numeric string throws
                    // FormatException.
                    infoTrab.regPt = Convert.ToInt32(eventoProcessar.infoEstab.infoTrab.infoApr.regPt);
                }
            }

            return infoTrab;
        }
    }
}
