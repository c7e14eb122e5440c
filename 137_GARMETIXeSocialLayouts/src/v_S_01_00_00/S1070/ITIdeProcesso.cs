/*
 * Declares three strings and tpProc, a byte limited to 0 through 255.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface ITIdeProcesso
    {
        string fimValid { get; set; }
        string iniValid { get; set; }
        string nrProc { get; set; }
        byte tpProc { get; set; }
    }
}
