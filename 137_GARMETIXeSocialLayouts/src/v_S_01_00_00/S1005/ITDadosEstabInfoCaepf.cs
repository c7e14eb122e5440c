/*
 * Declares a single read-write int property, tpCaepf.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoCaepf
    {
        int tpCaepf { get; set; }
    }
}
