/*
 * Declares a single read-write int property, indSubstPatrObra.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoObra
    {
        int indSubstPatrObra { get; set; }
    }
}
