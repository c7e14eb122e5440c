/*
 * Declares cpfTrab and matricula as read-write string properties.
 */
namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2206.interfaces
{
    public interface ITIdeVinculo
    {
        string cpfTrab { get; set; }
        string matricula { get; set; }
    }
}
