/*
 * Declares the same single evtTabRubrica property as IS1010, but separately.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocial
    {
        eSocialEvtTabRubrica evtTabRubrica { get; set; }
    }
}
