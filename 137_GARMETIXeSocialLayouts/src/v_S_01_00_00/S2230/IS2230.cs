/*
 * Contract exposing the evtAfastTemp event, the same member IeSocial here declares.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{
    public interface IS2230
    {
        eSocialEvtAfastTemp evtAfastTemp { get; set; }
    }
}
