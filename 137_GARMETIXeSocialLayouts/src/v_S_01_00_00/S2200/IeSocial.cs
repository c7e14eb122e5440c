/*
 * Root contract that exposes a single event object, evtAdmissao.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.Xml.Serialization;
    
    
    public interface IeSocial
    {
        eSocialEvtAdmissao evtAdmissao { get; set; }
    }
}
