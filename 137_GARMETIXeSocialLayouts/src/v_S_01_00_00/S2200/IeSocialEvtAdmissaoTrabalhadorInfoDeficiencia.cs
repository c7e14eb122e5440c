/*
 * Contract with eight members, and every one is a string, including the flags defAuditiva through
 * defVisual, infoCota and reabReadap, so their values travel as text, not bools.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoTrabalhadorInfoDeficiencia
    {
        string defAuditiva { get; set; }
        string defFisica { get; set; }
        string defIntelectual { get; set; }
        string defMental { get; set; }
        string defVisual { get; set; }
        string infoCota { get; set; }
        string observacao { get; set; }
        string reabReadap { get; set; }
    }
}
