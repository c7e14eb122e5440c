/*
 * Declares the same single evtTabEstab property as IS1005, but separately.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocial
    {
        eSocialEvtTabEstab evtTabEstab { get; set; }
    }
}
