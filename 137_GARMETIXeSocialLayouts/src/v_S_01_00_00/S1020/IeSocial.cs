/*
 * Declares the same single evtTabLotacao property as IS1020, but separately.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocial
    {
        eSocialEvtTabLotacao evtTabLotacao { get; set; }
    }
}
