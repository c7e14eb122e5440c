/*
 * Declares the same single evtTabProcesso property as IS1070, but separately.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocial
    {
        eSocialEvtTabProcesso evtTabProcesso { get; set; }
    }
}
