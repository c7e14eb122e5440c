/*
 * Contract holding a string, cnpjMandElet, and indRemunCargo, which is a single char rather than a
 * string.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandElet
    {
        string cnpjMandElet { get; set; }
        char indRemunCargo { get; set; }
    }
}
