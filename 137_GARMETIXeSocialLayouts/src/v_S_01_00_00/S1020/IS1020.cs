/*
 * Exposes a single evtTabLotacao property typed with a concrete class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IS1020
    {
        eSocialEvtTabLotacao evtTabLotacao { get; set; }
    }
}
