/*
 * Declares codLotacao, fimValid and iniValid, all as read-write strings.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface ITIdeLotacao
    {
        string codLotacao { get; set; }
        string fimValid { get; set; }
        string iniValid { get; set; }
    }

}
