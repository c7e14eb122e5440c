/*
 * Builds the supervisor element of this layout from a dynamic source and copies cpfSupervisor only
 * when it is present and non-zero.
 */
using AutoMapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using System;
using System.Xml.Serialization;
using GARMETIX.GP.Utils;
using System.Xml.Schema;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio PreencherSupervisorEstagio(dynamic supervisorEstagio)
        {
            var ie = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio();

            // When the check reports null or zero, cpfSupervisor stays unset and an otherwise
            // empty object is returned.
            if (!DoubleExtensions.IsNullOrZero(supervisorEstagio.cpfSupervisor))
            {
                // Left-pads with zeros to 11 characters, so a numeric 1234567890 becomes
                // "01234567890". Longer values are not cut.
                ie.cpfSupervisor = Convert.ToString(supervisorEstagio.cpfSupervisor).Trim().PadLeft(11, '0');
            }

            return ie;
        }

    }
}
