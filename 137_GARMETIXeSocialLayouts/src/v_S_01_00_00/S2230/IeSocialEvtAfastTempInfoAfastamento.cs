/*
 * Contract with three nested groups, iniAfastamento, infoRetif and fimAfastamento, each typed by
 * its own contract.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamento
    {
        eSocialEvtAfastTempInfoAfastamentoFimAfastamento fimAfastamento { get; set; }
        eSocialEvtAfastTempInfoAfastamentoInfoRetif infoRetif { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamento iniAfastamento { get; set; }
    }
}
