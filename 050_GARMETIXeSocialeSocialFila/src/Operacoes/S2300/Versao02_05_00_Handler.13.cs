/*
 * Builds the internship supervisor element of the S2300 layout from dynamic input, filling its CPF
 * and name only when a nonzero CPF is given.
 */
using System;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio PreencherSupervisorEstagio(dynamic supervisorEstagio)
        {
            eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagioSVA = new eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio();
            // When cpfSupervisor is null or zero, an empty supervisor object comes back with both
            // fields unset.
            if (!DoubleExtensions.IsNullOrZero(supervisorEstagio.cpfSupervisor))
            {
                supervisorEstagioSVA.cpfSupervisor = string.Format("{0,11}", supervisorEstagio.cpfSupervisor);
                // Replaces the formatted value above: the CPF is converted to text, trimmed and
                // zero-padded to 11 digits, so 1234567890 becomes 01234567890.
                supervisorEstagioSVA.cpfSupervisor = Convert.ToString(supervisorEstagio.cpfSupervisor).Trim().PadLeft(11, '0');
                supervisorEstagioSVA.nmSuperv = supervisorEstagio.nmSuperv;
            }

            return supervisorEstagioSVA;
        }
    }
}
