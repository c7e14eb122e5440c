/*
 * Declares four string properties, including iniValid and fimValid kept as text.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface ITIdeRubrica
    {
        string codRubr { get; set; }
        string ideTabRubr { get; set; }
        string iniValid { get; set; }
        string fimValid { get; set; }
    }
}
