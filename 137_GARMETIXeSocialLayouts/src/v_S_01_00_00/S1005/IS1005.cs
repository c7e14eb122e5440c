/*
 * Exposes a single evtTabEstab property typed with a concrete class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IS1005
    {
        eSocialEvtTabEstab evtTabEstab { get; set; }
    }
}
