/*
 * Pairs a dadosBenef object with the DateTime dtAlteracao, both read-write.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.Interfaces
{
    public interface IeSocialEvtCdBenefAltBeneficiario
    {
        eSocialEvtCdBenefAltDadosBenef dadosBenef { get; set; }
        DateTime dtAlteracao { get; set; }
    }
}
