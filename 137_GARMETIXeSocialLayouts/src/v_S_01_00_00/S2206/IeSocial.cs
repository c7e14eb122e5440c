/*
 * Root contract for evtAltContratual. It has no access modifier, so it is internal to its
 * assembly, unlike the public IS2206.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    interface IeSocial
    {
        eSocialEvtAltContratual evtAltContratual { get; set; }
    }
}
