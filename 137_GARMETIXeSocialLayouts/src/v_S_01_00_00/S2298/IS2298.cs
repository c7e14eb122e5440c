/*
 * Contract exposing the evtReintegr event object, as IeSocial here also does.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298
{
    public interface IS2298
    {
        eSocialEvtReintegr evtReintegr { get; set; }
    }
}
