/*
 * Builds the GILRAT rate data from the dynamic event's infoEstab.aliqGilrat, copying each value
 * that is present and leaving absent ones at their defaults.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static TDadosEstabAliqGilrat PreencherDadosAliqGilrat(dynamic eventoProcessar)
        {
            TDadosEstabAliqGilrat infoAliqGilrat = new TDadosEstabAliqGilrat();
            // If infoEstab or aliqGilrat is missing, an empty object is returned, never null.
            if (eventoProcessar?.infoEstab?.aliqGilrat != null)
            {
                // aliqRat is assigned unconverted, so its runtime type must fit the property.
                if (eventoProcessar.infoEstab.aliqGilrat.aliqRat != null)
                    infoAliqGilrat.aliqRat = eventoProcessar.infoEstab.aliqGilrat.aliqRat;
                if (eventoProcessar.infoEstab.aliqGilrat.fap != null)
                    infoAliqGilrat.fap = Convert.ToDecimal(eventoProcessar.infoEstab.aliqGilrat.fap);
                if (eventoProcessar.infoEstab.aliqGilrat.aliqRatAjust != null)
                    infoAliqGilrat.aliqRatAjust = Convert.ToDecimal(eventoProcessar.infoEstab.aliqGilrat.aliqRatAjust);
            }
            return infoAliqGilrat;
        }

    }
}
