/*
 * Contract pairing the string nrInsc with tpInsc, which is an sbyte here but a byte in S2200.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    {
        string nrInsc { get; set; }
        sbyte tpInsc { get; set; }
    }
}
