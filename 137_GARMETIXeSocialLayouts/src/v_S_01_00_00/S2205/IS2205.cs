/*
 * Contract exposing the evtAltCadastral event, with the same signature as IeSocial here.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    public interface IS2205
    {
        eSocialEvtAltCadastral evtAltCadastral { get; set; }
    }
}
