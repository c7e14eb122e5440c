/*
 * Declares dadosRubrica and ideRubrica, both typed with concrete classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocialEvtTabRubricaInfoRubricaInclusao
    {
        TDadosRubrica dadosRubrica { get; set; }
        TIdeRubrica ideRubrica { get; set; }
    }
}
