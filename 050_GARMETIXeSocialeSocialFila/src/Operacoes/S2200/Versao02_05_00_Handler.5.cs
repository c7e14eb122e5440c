/*
 * Builds the disability block of the S2200 admission event from the dynamically typed event being
 * processed, as one piece of the partial Versao02_05_00_Handler class. The worker's temDeficiencia
 * flag gates everything, one tpDeficiencia code picks which indicator becomes "S", and quota and
 * observation text are copied when present.
 */
using System;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using NLog;
using System.Collections.Concurrent;
using GARMETIX.Extrator;
using GARMETIX.Extrator.DAL;
using AutoMapper;
using GARMETIX.eSocial.eSocialFila.Operacoes;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private eSocialEvtAdmissaoTrabalhadorInfoDeficiencia PreencherTrabalhador_infoDeficiencia(dynamic eventoProcessar)
        {
            eSocialEvtAdmissaoTrabalhadorInfoDeficiencia infoDeficiencia = new eSocialEvtAdmissaoTrabalhadorInfoDeficiencia();
            // Fields are filled only when temDeficiencia equals 1; for any other value the new
            // object is returned with no field set.
            if (eventoProcessar.trabalhador.temDeficiencia == 1)
            {
                // Each indicator compares tpDeficiencia with a single code, so at most one becomes
                // "S" and the rest "N"; for example, code 8 gives defIntelectual "S" and the other
                // five "N", while a code matching none (such as 5) leaves all six "N".
                if (eventoProcessar.trabalhador.tpDeficiencia == 3)
                {
                    infoDeficiencia.defFisica = "S";
                }
                else
                {
                    infoDeficiencia.defFisica = "N";
                }

                if (eventoProcessar.trabalhador.tpDeficiencia == 1)
                {
                    infoDeficiencia.defVisual = "S";
                }
                else
                {
                    infoDeficiencia.defVisual = "N";
                }

                if (eventoProcessar.trabalhador.tpDeficiencia == 2)
                {
                    infoDeficiencia.defAuditiva = "S";
                }
                else
                {
                    infoDeficiencia.defAuditiva = "N";
                }

                if (eventoProcessar.trabalhador.tpDeficiencia == 4)
                {
                    infoDeficiencia.defMental = "S";
                }
                else
                {
                    infoDeficiencia.defMental = "N";
                }

                if (eventoProcessar.trabalhador.tpDeficiencia == 8)
                {
                    infoDeficiencia.defIntelectual = "S";
                }
                else
                {
                    infoDeficiencia.defIntelectual = "N";
                }

                if (eventoProcessar.trabalhador.tpDeficiencia == 6)
                {
                    infoDeficiencia.reabReadap = "S";
                }
                else
                {
                    infoDeficiencia.reabReadap = "N";
                }

                // Defaults to "N" so infoCota is always set once a deficiency is flagged, and is
                // replaced by the source value's text when that is non-empty.
                infoDeficiencia.infoCota = "N";

                if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.infoCota))
                {
                    infoDeficiencia.infoCota = eventoProcessar.trabalhador.infoCota.ToString();
                }

                // Whitespace-only observations are skipped and leave observacao unset; other text
                // is stored trimmed.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.obsDeficiencia))
                {
                    infoDeficiencia.observacao = eventoProcessar.trabalhador.obsDeficiencia.Trim();
                }
            }

            return infoDeficiencia;
        }


    }



}
