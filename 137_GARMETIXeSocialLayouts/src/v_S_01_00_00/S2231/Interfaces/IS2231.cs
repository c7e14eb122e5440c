/*
 * Contract exposing a single event object, evtCessao.
 */
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IS2231
    {
        eSocialEvtCessao evtCessao { get; set; }
    }
}
