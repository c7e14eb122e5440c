/*
 * Root contract with one member, evtAfastTemp, matching IS2230.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocial
    {
        eSocialEvtAfastTemp evtAfastTemp { get; set; }
    }
}
