/*
 * Declares only ideRubrica, with no dadosRubrica or novaValidade.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocialEvtTabRubricaInfoRubricaExclusao
    {
        TIdeRubrica ideRubrica { get; set; }
    }
}
