/*
 * Root contract with one member, evtAltCadastral, the same one IS2205 declares.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{

    public interface IeSocial
    {
        eSocialEvtAltCadastral evtAltCadastral { get; set; }
    }
}
