/*
 * Declares fimValid, iniValid and nrInsc as strings and tpInsc as an int.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITIdeEstab
    {
        string fimValid { get; set; }
        string iniValid { get; set; }
        string nrInsc { get; set; }
        int tpInsc { get; set; }
    }
}
