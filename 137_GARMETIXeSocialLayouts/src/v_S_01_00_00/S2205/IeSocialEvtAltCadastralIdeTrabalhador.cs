/*
 * Contract holding one string property, cpfTrab.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    public interface IeSocialEvtAltCadastralIdeTrabalhador
    {
        string cpfTrab { get; set; }
    }
}
