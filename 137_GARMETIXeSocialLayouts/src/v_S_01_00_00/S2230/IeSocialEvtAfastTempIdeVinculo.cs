/*
 * Contract with three string members: codCateg, cpfTrab and matricula.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempIdeVinculo
    {
        string codCateg { get; set; }
        string cpfTrab { get; set; }
        string matricula { get; set; }
    }
}
