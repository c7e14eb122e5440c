/*
 * Contract exposing the evtAltContratual event, the same member IeSocial here declares.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IS2206
    {
        eSocialEvtAltContratual evtAltContratual { get; set; }
    }
}
