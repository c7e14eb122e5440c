/*
 * Builds the disability block of the S-2200 admission event from the dynamic record being
 * processed, as one piece of a partial handler class. Six yes/no flags are derived from a single
 * disability code, an optional note is copied, and the quota field is filled only for one
 * work-regime type.
 */
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
      
        /// <summary>
        /// Reads only `eventoProcessar.trabalhador`. The dynamic argument means member names are
        /// resolved at runtime, not checked at compile time.
        /// </summary>
        private eSocialEvtAdmissaoTrabalhadorInfoDeficiencia PreencherTrabalhador_infoDeficiencia(dynamic eventoProcessar)
        {

            // When `temDeficiencia` is not 1, this object is returned with every field left unset.
            eSocialEvtAdmissaoTrabalhadorInfoDeficiencia objeto = new eSocialEvtAdmissaoTrabalhadorInfoDeficiencia();

            if (eventoProcessar.trabalhador.temDeficiencia == 1)
            {
                // Each flag is compared against one `tpDeficiencia` value, so at most one flag
                // becomes "S". For example, 8 gives defIntelectual "S" and the other five "N",
                // while an unmatched code such as 5 leaves all six "N".
                if (eventoProcessar.trabalhador.tpDeficiencia == 3)
                {
                    objeto.defFisica = "S";
                }
                else
                {
                    objeto.defFisica = "N";
                }
                if (eventoProcessar.trabalhador.tpDeficiencia == 1)
                {
                    objeto.defVisual = "S";
                }
                else
                {
                    objeto.defVisual = "N";
                }
                if (eventoProcessar.trabalhador.tpDeficiencia == 2)
                {
                    objeto.defAuditiva = "S";
                }
                else
                {
                    objeto.defAuditiva = "N";
                }
                if (eventoProcessar.trabalhador.tpDeficiencia == 4)
                {
                    objeto.defMental = "S";
                }
                else
                {
                    objeto.defMental = "N";
                }
                if (eventoProcessar.trabalhador.tpDeficiencia == 8)
                {
                    objeto.defIntelectual = "S";
                }
                else
                {
                    objeto.defIntelectual = "N";
                }
                if (eventoProcessar.trabalhador.tpDeficiencia == 6)
                {
                    objeto.reabReadap = "S";
                }
                else
                {
                    objeto.reabReadap = "N";
                }
                // A blank or whitespace-only note leaves `observacao` unset; any other note is
                // stored trimmed.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.obsDeficiencia))
                    objeto.observacao = eventoProcessar.trabalhador.obsDeficiencia.Trim();

                // The cast gives the argument a static type, so `RetornaTipoRegimeTrabalho` is
                // bound at compile time. For any other result, `infoCota` stays unset.
                if (EventoUtils.RetornaTipoRegimeTrabalho((string)eventoProcessar.trabalhador.tpRegTrab) == 1)
                {
                    // Defaults to "N" and is replaced only when the source value is non-empty.
                    objeto.infoCota = "N";

                    if (!(String.IsNullOrEmpty(eventoProcessar.trabalhador.infoCota)))
                    {
                        objeto.infoCota = eventoProcessar.trabalhador.infoCota.ToString();
                    }
                }
            }

            return objeto;
        }
    }

}
