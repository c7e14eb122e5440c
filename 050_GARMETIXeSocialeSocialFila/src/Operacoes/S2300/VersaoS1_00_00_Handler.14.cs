/*
 * Builds the FGTS block of the S-2300 event's complementary information from the dynamic event
 * data, setting the option date only for category 721 or when the cession check passes.
 */
using System;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts PreencherFgts(dynamic eventoProcessar)
        {
            var fgts = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts();
            // Padding to three digits makes a code such as 21 compare as "021", so only 721
            // matches.
            var admissao = (eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0') == "721");
            if (admissao || EhCedenciaComFgts(eventoProcessar))
            {
                // The discarded read throws when opcFGTS is null or empty.
                _ = ((string)eventoProcessar.trabalhador.opcFGTS)[0];

                // A null or DateTime.MinValue date leaves dtOpcFGTS unset.
                if (eventoProcessar.trabalhador.dtOpcFGTS != DateTime.MinValue && eventoProcessar.trabalhador.dtOpcFGTS != null)
                {
                    fgts.dtOpcFGTS = eventoProcessar.trabalhador.dtOpcFGTS;
                }
            }

            // When neither case applies, the returned object has no fields set.
            return fgts;
        }
    }
}
