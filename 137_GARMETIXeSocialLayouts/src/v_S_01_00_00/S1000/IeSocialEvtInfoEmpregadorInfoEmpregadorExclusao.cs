/*
 * Declares only idePeriodo, without the infoCadastro that the other two siblings carry.
 */
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("1E0C288B-74AD-47E1-9B73-EC0388CAA1E7")]
    public interface IeSocialEvtInfoEmpregadorInfoEmpregadorExclusao
    {
        TIdePeriodo idePeriodo { get; set; }
    }
}
