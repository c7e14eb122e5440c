/*
 * Contract for vinculo in the contract change: an sbyte tpRegPrev, then the infoRegimeTrab and
 * infoContrato groups.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualVinculo
    {
        sbyte tpRegPrev { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrab infoRegimeTrab { get; set; }
        eSocialEvtAltContratualAltContratualInfoContrato infoContrato { get; set; }
    }
}
