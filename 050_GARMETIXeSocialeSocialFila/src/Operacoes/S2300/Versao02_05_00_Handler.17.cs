/*
 * Builds the FGTS block of an S2300 event, filling it only for category 721 or when
 * EhCedenciaComFgts holds, and otherwise returning it empty.
 */
using System;
using System.Xml.Serialization;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts PreencherFgts(dynamic eventoProcessar)
        {
            var fgts = new Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts();
            // Pads the category to three digits before comparing, so a code such as 21 becomes
            // "021".
            dynamic categoria = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0') == "721";
            if (categoria || EhCedenciaComFgts(eventoProcessar))
            {
                // Only the first character of opcFGTS is mapped through RetornaOpcaoFGTS.
                fgts.opcFGTS = Convert.ToString(RetornaOpcaoFGTS(((string)eventoProcessar.trabalhador.opcFGTS)[0]));
                // An unset date, either null or DateTime.MinValue, is skipped and leaves dtOpcFGTS
                // at its default.
                if (eventoProcessar.trabalhador.dtOpcFGTS != DateTime.MinValue && eventoProcessar.trabalhador.dtOpcFGTS != null)
                    fgts.dtOpcFGTS = eventoProcessar.trabalhador.dtOpcFGTS;
            }

            return fgts;
        }
    }
}
