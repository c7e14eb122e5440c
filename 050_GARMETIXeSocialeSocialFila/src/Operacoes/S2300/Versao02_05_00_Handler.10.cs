/*
 * Builds the S2300 leave block for layout 02.05.00 from the dynamic event's worker data, filling
 * fields only when a valid leave start date exists.
 */
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento PreencherAfastastamento(dynamic eventoProcessar)
        {
            Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento = new Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento();

            if (eventoProcessar.trabalhador.dtIniAfast != null && GARMETIX.GP.Utils.Date.EhDataValida(eventoProcessar.trabalhador.dtIniAfast))
            {
                // The start date is kept when cadIni is "S", or when it is "N" and tpAdmissao is
                // not 1; otherwise only the reason code is set.
                if (eventoProcessar.trabalhador.cadIni == "S" || (eventoProcessar.trabalhador.cadIni == "N" && (byte)eventoProcessar.trabalhador.tpAdmissao != 1))
                {
                    afastamento.dtIniAfast = eventoProcessar.trabalhador.dtIniAfast;
                }

                // Pads the reason code to two digits, so 1 becomes "01".
                afastamento.codMotAfast = Convert.ToString(eventoProcessar.trabalhador.codMotAfast).PadLeft(2, '0');
            }

            return afastamento;
        }
    }
}
