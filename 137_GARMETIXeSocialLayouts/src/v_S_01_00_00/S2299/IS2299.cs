/*
 * Contract exposing the evtDeslig event, the same member IeSocial here declares.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    public interface IS2299
    {
        eSocialEvtDeslig evtDeslig { get; set; }
    }
}
