/*
 * Carries the same dadosEstab and ideEstab as the inclusion shape, plus novaValidade.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocialEvtTabEstabInfoEstabAlteracao
    {
        TDadosEstab dadosEstab { get; set; }
        TIdeEstab ideEstab { get; set; }
        TPeriodoValidade novaValidade { get; set; }
    }
}
