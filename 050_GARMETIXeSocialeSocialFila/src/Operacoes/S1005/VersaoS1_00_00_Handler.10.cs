/*
 * Copies the aliqGilrat rates from a dynamic payload into a typed object, and turns a numeric
 * identifier string into a zero-padded digit string; the two static helpers share no state.
 */
using AutoMapper;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {
        private static TDadosEstabAliqGilrat PreencherDadosAliqGilrat(dynamic eventoProcessar)
        {
            TDadosEstabAliqGilrat AliqGilrat = new TDadosEstabAliqGilrat();

            // Null-conditional access means a missing infoEstab or aliqGilrat returns an empty
            // object instead of throwing.
            if (eventoProcessar?.infoEstab?.aliqGilrat != null)
            {
                if (eventoProcessar.infoEstab.aliqGilrat.aliqRat != null)
                {
                    AliqGilrat.aliqRat = eventoProcessar.infoEstab.aliqGilrat.aliqRat;
                }

                if (eventoProcessar.infoEstab.aliqGilrat.aliqRatAjust != null)
                {
                    // Convert.ToDecimal accepts aliqRatAjust as a string or a number, while
                    // aliqRat is assigned unconverted.
                    AliqGilrat.aliqRatAjust = Convert.ToDecimal(eventoProcessar.infoEstab.aliqGilrat.aliqRatAjust);
                }
            }

            return AliqGilrat;
        }

        private static string FormatarCampoNrInsc(string campo)
        {
            if (String.IsNullOrEmpty(campo))
            {
                return String.Empty;
            }
            else
            {
                // The mask pads to 14 digits and the separators are then removed, so "123" becomes
                // "00000000000123"; non-numeric input throws FormatException.
                return Convert.ToUInt64(campo).ToString(@"00\.000\.000\/0000\-00").Replace(".", string.Empty).Replace("-", string.Empty).Replace("/", string.Empty);
            }
        }


    }
}
