/*
 * Builds the internship details of the complementary information for a contract-change event from
 * a dynamic input. Scalar fields are copied, with checks on the optional ones, and the education
 * institution, integration agency and supervisor groups are handed to sibling helpers.
 */
using System;
using GARMETIX.eSocial.Layouts.ver02_05_00;
using GARMETIX.eSocial;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario PreencherInfoEstagiario(dynamic infoComplementares)
        {
            var infoEstagiario = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario();

            // A null input or a missing infoEstagiario returns an empty object rather than null,
            // so callers always get an instance.
            if (infoComplementares?.infoEstagiario != null)
            {
                infoEstagiario.natEstagio = infoComplementares.infoEstagiario.natEstagio;
                // nivEstagio is parsed as base-16 text, so "0A" becomes 10, and text that is not
                // hexadecimal throws.
                infoEstagiario.nivEstagio = Convert.ToSByte(infoComplementares.infoEstagiario.nivEstagio, 16);
                // Blank optional text is left unset instead of being copied.
                if (! string.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.areaAtuacao)) 
                    infoEstagiario.areaAtuacao = infoComplementares.infoEstagiario.areaAtuacao;
                if (! string.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.nrApol))
                    infoEstagiario.nrApol = infoComplementares.infoEstagiario.nrApol;
                // double.MinValue marks a grant value as absent, and it is then left unset.
                if (infoComplementares.infoEstagiario.vlrBolsa != double.MinValue)
                    infoEstagiario.vlrBolsa = Convert.ToDecimal(infoComplementares.infoEstagiario.vlrBolsa);
                if (infoComplementares?.infoEstagiario?.dtPrevTerm != null)
                    infoEstagiario.dtPrevTerm = infoComplementares.infoEstagiario.dtPrevTerm;
                // The nested groups are filled by the other Preencher helpers of this partial
                // class.
                infoEstagiario.instEnsino = PreencherInstEnsino(infoComplementares.infoEstagiario.instEnsino);
                infoEstagiario.ageIntegracao = PreencherAgeIntegracao(infoComplementares.infoEstagiario.ageIntegracao);
                infoEstagiario.supervisorEstagio = PreencherSupervisorEstagio(infoComplementares.infoEstagiario.supervisorEstagio);
            }

            return infoEstagiario;
        }
    }
}
