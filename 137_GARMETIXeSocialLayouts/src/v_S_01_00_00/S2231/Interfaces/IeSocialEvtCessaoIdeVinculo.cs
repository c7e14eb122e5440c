/*
 * Contract with two string members, cpfTrab and matricula.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IeSocialEvtCessaoIdeVinculo
    {
        string cpfTrab { get; set; }
        string matricula { get; set; }
    }
}
