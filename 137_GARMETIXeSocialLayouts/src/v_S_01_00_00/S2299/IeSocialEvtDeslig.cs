/*
 * Event contract for evtDeslig: a string Id, the employer and event identifiers from Comuns, a
 * TIdeVinculoNisObrig for ideVinculo, and the infoDeslig payload.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System.ComponentModel.DataAnnotations;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDeslig
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        TIdeVinculoNisObrig ideVinculo { get; set; }
        eSocialEvtDesligInfoDeslig infoDeslig { get; set; }
    }
}
