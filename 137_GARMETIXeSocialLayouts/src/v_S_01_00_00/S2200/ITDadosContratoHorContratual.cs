/*
 * Declares qtdHrsSem as a decimal, tmpParc as an int and tpJornada as a byte.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoHorContratual
    {
        decimal qtdHrsSem { get; set; }
        int tmpParc { get; set; }
        byte tpJornada { get; set; }
    }
}
