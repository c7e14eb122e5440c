/*
 * Contract for trabTemporario: the int codes hipLeg and tpInclContr, a justContr string, one
 * ideTomadorServ group and a list of ideTrabSubstituido entries.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
    {
        int hipLeg { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ ideTomadorServ { get; set; }
        /// <summary>
        /// May hold zero or more entries, or be null, and each entry carries only cpfTrabSubst.
        /// </summary>
        List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido> ideTrabSubstituido { get; set; }
        string justContr { get; set; }
        int tpInclContr { get; set; }
    }
}
