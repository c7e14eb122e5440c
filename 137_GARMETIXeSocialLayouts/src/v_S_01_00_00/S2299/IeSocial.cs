/*
 * Root contract with one member, evtDeslig, matching IS2299.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocial
    {
        eSocialEvtDeslig evtDeslig { get; set; }
    }
}
