/*
 * Fills the supervisor and integration-agent parts of an S2300 event's internship complement from
 * dynamically typed input, turning numeric identifiers into zero-padded strings. Each method
 * creates a new object and sets its identifier only when the input has a value; otherwise the
 * object comes back with that field unset.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    using System;
    using System.Xml.Serialization;
    using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300;
    using GARMETIX.GP.Utils;

    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region| S2300 - Trabalhador Sem Vínculo de Emprego/Estágio - Início |

        #region|  TSVInicio - Informações Complementares - Info Estagiario Supervisor Estágio |
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio PreencherSupervisorEstagio(dynamic supervisorEstagio)
        {
            var dadosSupervisorEstagio = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio();

            // Identificação do Supervisor do Estágio
            if (!GARMETIX.GP.Utils.DoubleExtensions.IsNullOrZero(supervisorEstagio.cpfSupervisor))
            {
                // The CPF is padded to 11 digits, so 1234567890 becomes "01234567890".
                dadosSupervisorEstagio.cpfSupervisor = Convert.ToString(supervisorEstagio.cpfSupervisor).Trim().PadLeft(11, '0');
            }

            return dadosSupervisorEstagio;
        }
        #endregion

        #region|  TSVInicio - Informações Complementares - InfoEstagiario - Agente de Integração |
        /// <summary>
        /// The CNPJ is read through a double cast and padded to 14 digits, so 1234567000195 becomes
        /// "01234567000195"; a null input leaves the field unset.
        /// </summary>
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao PreencherAgeIntegracao(dynamic ageIntegracao)
        {
            var dadosAgeIntegracao = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao();

            // Agente de Integração. Refere-se a um CNPJ. - Opcional
            if (ageIntegracao.cnpjAgnInteg != null)
                dadosAgeIntegracao.cnpjAgntInteg = ((double)ageIntegracao.cnpjAgnInteg).ToString().PadLeft(14, '0');

            return dadosAgeIntegracao;
        }
        #endregion

        #endregion
    }
}
