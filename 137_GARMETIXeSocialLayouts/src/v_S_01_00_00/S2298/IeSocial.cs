/*
 * Root contract with one member, evtReintegr, matching IS2298.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298
{

    public interface IeSocial
    {
        eSocialEvtReintegr evtReintegr { get; set; }
    }
}
