/*
 * Declares dadosRubrica and ideRubrica as in the inclusion shape, plus a novaValidade period.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocialEvtTabRubricaInfoRubricaAlteracao
    {
        TDadosRubrica dadosRubrica { get; set; }
        TIdeRubrica ideRubrica { get; set; }
        TPeriodoValidade novaValidade { get; set; }
    }
}
