/*
 * Exposes a single evtInfoEmpregador property of a concrete type.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    public interface IS1000
    {
        eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }
    }
}
