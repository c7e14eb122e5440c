/*
 * Contract with two groups, iniCessao and fimCessao, each typed by its own contract.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IeSocialEvtCessaoInfoCessao
    {
        eSocialEvtCessaoInfoCessaoIniCessao iniCessao { get; set; }
        eSocialEvtCessaoInfoCessaoFimCessao fimCessao { get; set; }
    }
}
