/*
 * Declares only ideEstab, without any dadosEstab or novaValidade.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocialEvtTabEstabInfoEstabExclusao
    {
        TIdeEstab ideEstab { get; set; }
    }
}
