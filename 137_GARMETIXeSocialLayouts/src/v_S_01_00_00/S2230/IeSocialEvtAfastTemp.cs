/*
 * Event contract for evtAfastTemp: a string Id, the employer and event identifiers from Comuns,
 * the ideVinculo group and the infoAfastamento payload.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{
    public interface IeSocialEvtAfastTemp
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAfastTempIdeVinculo ideVinculo { get; set; }
        eSocialEvtAfastTempInfoAfastamento infoAfastamento { get; set; }
    }
}
