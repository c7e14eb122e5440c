/*
 * Event contract for evtCessao: ideEvento and ideEmpregador from Comuns, the ideVinculo group, the
 * infoCessao payload and a string Id.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IeSocialEvtCessao
    {
        TIdeEveTrab ideEvento { get; set; }
        TEmpregador ideEmpregador { get; set; }
        eSocialEvtCessaoIdeVinculo ideVinculo { get; set; }
        eSocialEvtCessaoInfoCessao infoCessao { get; set; }
        string Id { get; set; }
    }
}
