/*
 * Exposes a single evtAdmissao property typed with a concrete class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface IS2200
    {
        eSocialEvtAdmissao evtAdmissao { get; set; }
    }
}
