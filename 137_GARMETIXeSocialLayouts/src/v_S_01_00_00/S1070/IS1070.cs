/*
 * Exposes a single evtTabProcesso property typed with a concrete class.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IS1070
    {
        eSocialEvtTabProcesso evtTabProcesso { get; set; }
    }
}
