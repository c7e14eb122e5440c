/*
 * Contract with two string members, cpfTrab and matricula.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298
{
    public interface ITIdeVinculoNisObrig
    {
        string cpfTrab { get; set; }
        string matricula { get; set; }
    }
}
