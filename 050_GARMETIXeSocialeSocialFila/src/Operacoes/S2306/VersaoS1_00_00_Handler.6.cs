/*
 * Builds the intern section of a non-employee contract-change event from a dynamic payload.
 * Required fields are copied directly, and optional ones only when present. The
 * education-institution and supervisor subsections are delegated to other methods of this partial
 * handler.
 */
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Preenche as informações de estagiário a ser enviado para o governo
        /// </summary>
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario PreencherInfoEstagiario(dynamic infoTSVAlteracao)
        {
            // When the payload or its infoEstagiario is null, this empty instance is returned, so
            // the caller always gets a non-null object.
            eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario infoEstagiario = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario();

            if (infoTSVAlteracao?.infoEstagiario != null)
            {
                infoEstagiario.natEstagio = infoTSVAlteracao.infoEstagiario.natEstagio;
                // nivEstagio is parsed as a base-16 string. For example, "0A" becomes 10, and text
                // that is not hexadecimal throws.
                infoEstagiario.nivEstagio = Convert.ToSByte(infoTSVAlteracao.infoEstagiario.nivEstagio, 16);

                // Blank or whitespace-only values are skipped, leaving the property at its
                // default.
                if (!string.IsNullOrWhiteSpace(infoTSVAlteracao.infoEstagiario.areaAtuacao))
                    infoEstagiario.areaAtuacao = infoTSVAlteracao.infoEstagiario.areaAtuacao;

                if (!string.IsNullOrWhiteSpace(infoTSVAlteracao.infoEstagiario.nrApol))
                    infoEstagiario.nrApol = infoTSVAlteracao.infoEstagiario.nrApol;

                if (infoTSVAlteracao?.infoEstagiario?.dtPrevTerm != null)
                    infoEstagiario.dtPrevTerm = infoTSVAlteracao.infoEstagiario.dtPrevTerm;

                // The instEnsino value is passed along whatever it holds, null included.
                infoEstagiario.instEnsino = PreencherInstEnsino(infoTSVAlteracao.infoEstagiario.instEnsino);

                //Informações do supervisor de estágio
                infoEstagiario.supervisorEstagio = PreencherSupervisorEstagio(infoTSVAlteracao.infoEstagiario.supervisorEstagio);
            }

            return infoEstagiario;
        }
    }
}
