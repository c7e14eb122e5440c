/*
 * Declares one settable evtAltCadastral property, the same member that IeSocial in S2205 declares.
 */
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2205
{
    public interface IS2205
    {
        eSocialEvtAltCadastral evtAltCadastral { get; set; }
    }
}
