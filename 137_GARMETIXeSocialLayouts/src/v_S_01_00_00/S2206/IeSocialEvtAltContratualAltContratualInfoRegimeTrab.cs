/*
 * Regime contract with two members, infoCeletista and infoEstatutario, each typed by its own
 * nested contract.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrab
    {
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista infoCeletista { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }
    }
}
