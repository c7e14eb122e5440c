/*
 * Contract for infoEstatutario in the contract change: an sbyte tpPlanRP plus the strings
 * indTetoRGPS and indAbonoPerm, without the S2200 dates.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    {
        sbyte tpPlanRP { get; set; }
        string indTetoRGPS { get; set; }
        string indAbonoPerm { get; set; }
    }
}
