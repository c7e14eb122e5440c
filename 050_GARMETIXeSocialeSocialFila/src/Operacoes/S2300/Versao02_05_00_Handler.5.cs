/*
 * Builds the disability-information block of the worker section for the S2300 layout, version
 * 02.05.00, from a dynamically typed event record. It reads the worker's temDeficiencia flag and a
 * single tpDeficiencia code, sets each of six indicator fields to "S" or "N" by comparing that
 * code with a fixed value per field, and copies a trimmed observation text when one is present.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2205;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using NLog;
using System;
using System.Runtime.Remoting;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {


        /// <summary>
        /// Members of eventoProcessar are bound at run time, so a missing or differently named
        /// field fails only when this method runs.
        /// </summary>
        public GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorInfoDeficiencia PreencherTrabalhador_infoDeficiencia(dynamic eventoProcessar)
        {
            // The object is returned even when temDeficiencia is not 1, in which case none of its
            // fields is set.
            var Trabalhador_infoDeficiencia = new GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorInfoDeficiencia();
            // Campo 16-2.05
            if (eventoProcessar.trabalhador.temDeficiencia == 1)
            {
                // Campo 16-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 3)
                {
                    // Since tpDeficiencia holds one code, at most one indicator gets "S". For
                    // example, code 2 makes defAuditiva "S" and the other five "N", while a code
                    // matching none of 3, 1, 2, 4, 8 or 6 leaves all six "N".
                    Trabalhador_infoDeficiencia.defFisica = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.defFisica = "N";
                }
                // Campo 17-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 1)
                {
                    Trabalhador_infoDeficiencia.defVisual = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.defVisual = "N";
                }

                // Campo 18-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 2)
                {
                    Trabalhador_infoDeficiencia.defAuditiva = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.defAuditiva = "N";
                }

                // Campo 19-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 4)
                {
                    Trabalhador_infoDeficiencia.defMental = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.defMental = "N";
                }
                // Campo 20-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 8)
                {
                    Trabalhador_infoDeficiencia.defIntelectual = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.defIntelectual = "N";
                }
                // Campo 21-2.05
                if (eventoProcessar.trabalhador.tpDeficiencia == 6)
                {
                    Trabalhador_infoDeficiencia.reabReadap = "S";
                }
                else
                {
                    Trabalhador_infoDeficiencia.reabReadap = "N";
                }

                // A null or whitespace-only observation leaves observacao unset; otherwise outer
                // spaces are removed, so "  text  " becomes "text".
                if (!String.IsNullOrWhiteSpace(eventoProcessar.trabalhador.obsDeficiencia))
                {
                    Trabalhador_infoDeficiencia.observacao = (eventoProcessar.trabalhador.obsDeficiencia).Trim();
                }

            }

            return Trabalhador_infoDeficiencia;
        }
    }
}
