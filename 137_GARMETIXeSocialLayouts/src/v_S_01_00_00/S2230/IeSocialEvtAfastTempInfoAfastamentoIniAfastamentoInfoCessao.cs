/*
 * Contract holding a string, cnpjCess, and an sbyte, infOnus.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
    {
        string cnpjCess { get; set; }
        sbyte infOnus { get; set; }
    }
}
