/*
 * Event contract for evtReintegr: a string Id, the employer and event identifiers from Comuns, a
 * TIdeVinculoNisObrig for ideVinculo, and the infoReintegr payload.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298
{
    public interface IeSocialEvtReintegr
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        TIdeVinculoNisObrig ideVinculo { get; set; }
        eSocialEvtReintegrInfoReintegr infoReintegr { get; set; }
    }
}
