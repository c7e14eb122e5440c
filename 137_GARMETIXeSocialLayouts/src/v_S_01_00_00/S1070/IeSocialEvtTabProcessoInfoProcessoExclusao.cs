/*
 * Declares only ideProcesso, without dadosProc or novaValidade.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocialEvtTabProcessoInfoProcessoExclusao
    {
        TIdeProcesso ideProcesso { get; set; }
    }
}
