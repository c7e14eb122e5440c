/*
 * Event contract for evtAltContratual: a string Id, the employer and event identifiers from
 * Comuns, ideVinculo and the altContratual payload.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratual
    {
        eSocialEvtAltContratualAltContratual altContratual { get; set; }
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        /// <summary>
        /// The type name is fully qualified, so TIdeVinculo resolves to the type in the S2206
        /// namespace.
        /// </summary>
        Layouts.v_S_01_00_00.S2206.TIdeVinculo ideVinculo { get; set; }
    }
}
