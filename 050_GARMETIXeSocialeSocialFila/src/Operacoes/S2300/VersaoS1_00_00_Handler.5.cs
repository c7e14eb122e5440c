/*
 * Maps a worker's disability data from a dynamic event record onto the S-2300 infoDeficiencia
 * layout object, turning one numeric disability type into S/N flags.
 */
using System;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Layouts.v_S_01_00_00;
using AutoMapper;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns a new object on each call; when temDeficiencia is not 1, its flags and
        /// observation stay unset rather than N.
        /// </summary>
        public eSocialEvtTSVInicioTrabalhadorInfoDeficiencia PreencherTrabalhador_infoDeficiencia(dynamic eventoProcessar)
        {
            var dET = new eSocialEvtTSVInicioTrabalhadorInfoDeficiencia();

            if (eventoProcessar.trabalhador.temDeficiencia == 1)
            {
                // Each flag compares the same tpDeficiencia to its own code, so at most one flag
                // becomes S. For example, 2 makes only defAuditiva S, while 5 matches no code and
                // leaves all six N.
                if (eventoProcessar.trabalhador.tpDeficiencia == 3)
                    dET.defFisica = "S";
                else
                    dET.defFisica = "N";

                if (eventoProcessar.trabalhador.tpDeficiencia == 1)
                    dET.defVisual = "S";
                else
                    dET.defVisual = "N";

                if (eventoProcessar.trabalhador.tpDeficiencia == 2)
                    dET.defAuditiva = "S";
                else
                    dET.defAuditiva = "N";

                if (eventoProcessar.trabalhador.tpDeficiencia == 4)
                    dET.defMental = "S";
                else
                    dET.defMental = "N";

                if (eventoProcessar.trabalhador.tpDeficiencia == 8)
                    dET.defIntelectual = "S";
                else
                    dET.defIntelectual = "N";

                if (eventoProcessar.trabalhador.tpDeficiencia == 6)
                    dET.reabReadap = "S";
                else
                    dET.reabReadap = "N";

                // Blank or whitespace-only text is skipped, so observacao stays unset.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.obsDeficiencia))
                    dET.observacao = eventoProcessar.trabalhador.obsDeficiencia.Trim();
            }

            return dET;
        }
    }
}
