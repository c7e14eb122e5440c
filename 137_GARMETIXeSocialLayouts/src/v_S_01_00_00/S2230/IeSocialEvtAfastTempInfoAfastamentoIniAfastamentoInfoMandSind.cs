/*
 * Contract holding a string, cnpjSind, and an sbyte, infOnusRemun.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
    {
        string cnpjSind { get; set; }
        sbyte infOnusRemun { get; set; }
    }
}
