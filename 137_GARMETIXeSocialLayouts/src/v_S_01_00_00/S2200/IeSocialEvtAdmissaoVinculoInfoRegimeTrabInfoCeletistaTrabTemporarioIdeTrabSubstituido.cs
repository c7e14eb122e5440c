/*
 * Entry of the ideTrabSubstituido list, identified only by the string cpfTrabSubst.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
    {
        string cpfTrabSubst { get; set; }
    }
}
