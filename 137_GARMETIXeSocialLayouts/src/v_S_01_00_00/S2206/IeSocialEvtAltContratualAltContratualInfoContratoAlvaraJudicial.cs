/*
 * Contract holding one string property, nrProcJud.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    public interface IeSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial
    {
        string nrProcJud { get; set; }
    }
}
