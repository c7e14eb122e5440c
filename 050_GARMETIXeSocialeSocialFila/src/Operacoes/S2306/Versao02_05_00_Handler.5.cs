/*
 * Builds the internship supervisor element of the S-2306 contract change event from a dynamic
 * source record, copying the supervisor's CPF as an 11-digit zero-padded string and the name only
 * when the CPF passes the null-or-zero check.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2205;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2206;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;
using System;
using System.Data.SqlClient;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
            PreencherSupervisorEstagio(
            dynamic supervisorEstagio)
        {
            eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio ss =
                new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio();

            // If the check fails, both fields stay unset and an empty element is returned.
            if (!DoubleExtensions.IsNullOrZero(supervisorEstagio.cpfSupervisor))
            {
                ss.cpfSupervisor = string.Format("{0,11}", supervisorEstagio.cpfSupervisor);
                // Trimming then left-padding with zeros gives 11 characters for shorter values,
                // e.g. 1234567890 becomes "01234567890".
                ss.cpfSupervisor = Convert.ToString(supervisorEstagio.cpfSupervisor).Trim().PadLeft(11, '0');
                ss.nmSuperv = supervisorEstagio.nmSuperv;
            }

            return ss;
        }
    }
}
