/*
 * Declares tpProc and extDecisao as ints and codSusp and nrProc as strings.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface ITDadosRubricaIdeProcessoCP
    {
        int tpProc { get; set; }
        string codSusp { get; set; }
        int extDecisao { get; set; }
        string nrProc { get; set; }
    }
}
