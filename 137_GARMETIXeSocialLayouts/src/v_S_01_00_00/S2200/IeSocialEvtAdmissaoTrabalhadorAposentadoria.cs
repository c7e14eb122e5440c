/*
 * Contract holding one property, trabAposent, stored as a string rather than a bool.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoTrabalhadorAposentadoria
    {
        string trabAposent { get; set; }
    }
}
