/*
 * Declares one settable evtAltContratual property, the same member that the internal IeSocial
 * interface declares.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2206
{
    public interface IS2206
    {
        eSocialEvtAltContratual evtAltContratual { get; set; }
    }
}
