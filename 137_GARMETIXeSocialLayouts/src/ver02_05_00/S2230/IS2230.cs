/*
 * Declares one settable evtAfastTemp property, the same member that IeSocial in S2230 declares.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2230
{
    public interface IS2230
    {
        eSocialEvtAfastTemp evtAfastTemp { get; set; }
    }
}
