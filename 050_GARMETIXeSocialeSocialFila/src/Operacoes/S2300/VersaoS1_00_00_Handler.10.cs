/*
 * Builds the S-2300 absence section from the dynamic worker record, filling the start date and
 * reason code only when the start date is present and valid.
 */
using System;
using System.Data.SqlClient;
using System.Runtime.CompilerServices;
using GARMETIX.GP.Utils;
using Newtonsoft.Json;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento PreencherAfastastamento(dynamic eventoProcessar)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.eSocialEvtTSVInicioInfoTSVInicioAfastamento();

            // The null test runs first so that a missing date is never passed to the validity
            // check; without a valid date both fields stay unset.
            if (eventoProcessar.trabalhador.dtIniAfast != null && Date.EhDataValida(eventoProcessar.trabalhador.dtIniAfast))
            {
                // The start date is copied when cadIni is "S", or when it is "N" and tpAdmissao is
                // not 1; any other cadIni leaves the date unset.
                if (eventoProcessar.trabalhador.cadIni == "S" || (eventoProcessar.trabalhador.cadIni == "N" && !((byte)eventoProcessar.trabalhador.tpAdmissao == 1)))
                    afastamento.dtIniAfast = eventoProcessar.trabalhador.dtIniAfast;

                // Padded to two characters, so a code of 5 becomes "05" while "12" stays as it is.
                afastamento.codMotAfast = Convert.ToString(eventoProcessar.trabalhador.codMotAfast).PadLeft(2, '0');
            }

            // An object is returned even when nothing was filled.
            return afastamento;
        }
    }
}
