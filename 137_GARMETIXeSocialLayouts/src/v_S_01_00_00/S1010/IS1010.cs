/*
 * Exposes a single evtTabRubrica property typed with a concrete class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IS1010
    {
        eSocialEvtTabRubrica evtTabRubrica { get; set; }
    }
}
