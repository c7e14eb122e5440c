/*
 * Declares dadosProc and ideProcesso, both typed with concrete classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocialEvtTabProcessoInfoProcessoInclusao
    {
        TDadosProc dadosProc { get; set; }
        TIdeProcesso ideProcesso { get; set; }
    }
}
