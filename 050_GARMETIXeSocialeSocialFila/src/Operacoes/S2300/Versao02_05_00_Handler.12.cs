/*
 * Builds the intern data block of the S2300 layout from a dynamic input: the nature and level are
 * always copied, while optional text, grant amount and end date are copied only when present. The
 * education institution, integration agent and supervisor sub-blocks are filled by sibling
 * methods. A null input or a null infoEstagiario yields an empty block, not null.
 */
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario PreencherInfoEstagiario(dynamic infoComplementares)
        {

            var infoEstagiario = new Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario();

            if (infoComplementares?.infoEstagiario != null)
            {
                infoEstagiario.natEstagio = (string)infoComplementares.infoEstagiario.natEstagio;

                // The level is read as hexadecimal text, so "A" gives 10; text that is not
                // hexadecimal throws.
                infoEstagiario.nivEstagio = Convert.ToSByte(infoComplementares.infoEstagiario.nivEstagio, 16);

                if (!String.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.areaAtuacao))
                {
                    infoEstagiario.areaAtuacao = (string)infoComplementares.infoEstagiario.areaAtuacao;
                }

                if (!String.IsNullOrWhiteSpace(infoComplementares.infoEstagiario.nrApol))
                {
                    infoEstagiario.nrApol = (string)infoComplementares.infoEstagiario.nrApol;
                }

                // double.MinValue marks a missing grant, which leaves vlrBolsa unset; any other
                // value, zero included, is converted to decimal.
                if (double.MinValue != infoComplementares.infoEstagiario.vlrBolsa)
                {
                    infoEstagiario.vlrBolsa = Convert.ToDecimal(infoComplementares.infoEstagiario.vlrBolsa);
                }

                if (infoComplementares?.infoEstagiario?.dtPrevTerm != null)
                {
                    infoEstagiario.dtPrevTerm = (DateTime)infoComplementares.infoEstagiario.dtPrevTerm;
                }

                // Each nested member is passed on as is, even when null.
                infoEstagiario.instEnsino = PreencherInstEnsino(infoComplementares.infoEstagiario.instEnsino);
                infoEstagiario.ageIntegracao = PreencherAgeIntegracao(infoComplementares.infoEstagiario.ageIntegracao);
                infoEstagiario.supervisorEstagio = PreencherSupervisorEstagio(infoComplementares.infoEstagiario.supervisorEstagio);
            }

            return infoEstagiario;
        }
    }
}
