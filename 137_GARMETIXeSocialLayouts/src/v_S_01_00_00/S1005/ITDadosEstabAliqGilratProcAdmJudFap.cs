/*
 * Declares codSusp and nrProc as strings and tpProc as an int.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabAliqGilratProcAdmJudFap
    {
        string codSusp { get; set; }
        string nrProc { get; set; }
        int tpProc { get; set; }
    }
}
