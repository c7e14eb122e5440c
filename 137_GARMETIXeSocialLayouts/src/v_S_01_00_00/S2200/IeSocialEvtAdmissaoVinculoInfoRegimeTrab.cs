/*
 * Regime contract with two branches, infoCeletista and infoEstatutario, each typed by its own
 * nested contract.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrab
    {
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista infoCeletista { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }
    }
}
