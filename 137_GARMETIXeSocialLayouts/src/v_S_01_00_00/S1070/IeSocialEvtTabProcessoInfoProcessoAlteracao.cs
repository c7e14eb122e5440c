/*
 * Declares dadosProc and ideProcesso as in the inclusion shape, plus a novaValidade period.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocialEvtTabProcessoInfoProcessoAlteracao
    {
        TDadosProc dadosProc { get; set; }
        TIdeProcesso ideProcesso { get; set; }
        TPeriodoValidade novaValidade { get; set; }
    }
}
