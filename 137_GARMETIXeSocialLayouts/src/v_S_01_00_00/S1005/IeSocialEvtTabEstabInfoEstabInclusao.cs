/*
 * Declares dadosEstab and ideEstab, both typed with concrete classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocialEvtTabEstabInfoEstabInclusao
    {
        TDadosEstab dadosEstab { get; set; }
        TIdeEstab ideEstab { get; set; }
    }
}
