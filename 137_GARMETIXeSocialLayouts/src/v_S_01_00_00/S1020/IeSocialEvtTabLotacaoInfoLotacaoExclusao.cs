/*
 * Declares only ideLotacao, without dadosLotacao or novaValidade.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocialEvtTabLotacaoInfoLotacaoExclusao
    {
        TIdeLotacao ideLotacao { get; set; }
    }
}
