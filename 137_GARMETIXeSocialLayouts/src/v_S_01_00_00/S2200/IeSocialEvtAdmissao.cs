/*
 * Event contract for evtAdmissao. It combines a string Id, the employer and event identifiers from
 * Comuns, and two groups declared in this namespace: trabalhador and vinculo.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissao
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAdmissaoTrabalhador trabalhador { get; set; }
        eSocialEvtAdmissaoVinculo vinculo { get; set; }
    }
}
