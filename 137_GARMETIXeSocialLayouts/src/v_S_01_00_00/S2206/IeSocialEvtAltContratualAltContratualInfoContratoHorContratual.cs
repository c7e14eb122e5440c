/*
 * Contract for horContratual. qtdHrsSem is a decimal, so fractional values are kept without binary
 * rounding; the contract also has two sbyte codes and the strings horNoturno and dscJorn.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoContratoHorContratual
    {
        string horNoturno { get; set; }
        decimal qtdHrsSem { get; set; }
        sbyte tmpParc { get; set; }
        sbyte tpJornada { get; set; }
        string dscJorn { get; set; }
    }
}
