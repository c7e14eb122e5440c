/*
 * Declares one settable evtReintegr property of type eSocialEvtReintegr.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2298
{
    public interface IS2298
    {
        eSocialEvtReintegr evtReintegr { get; set; }
    }
}
