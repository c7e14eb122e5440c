/*
 * Contract holding one string property, justProrr.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
    {
        string justProrr { get; set; }
    }
}
