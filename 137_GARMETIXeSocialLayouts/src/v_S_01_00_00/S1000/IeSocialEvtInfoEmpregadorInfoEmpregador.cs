/*
 * Declares three sibling members, alteracao, exclusao and inclusao. Nothing here enforces how many
 * are set, so that rule lies with implementers or serializers.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("72792BFC-2E85-41E0-B5CB-09FFB6CFFCE6")]
    public interface IeSocialEvtInfoEmpregadorInfoEmpregador
    {
        eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao alteracao { get; set; }
        eSocialEvtInfoEmpregadorInfoEmpregadorExclusao exclusao { get; set; }
        eSocialEvtInfoEmpregadorInfoEmpregadorInclusao inclusao { get; set; }
    }
}
