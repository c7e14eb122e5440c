/*
 * Declares dadosLotacao and ideLotacao, both typed with concrete classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocialEvtTabLotacaoInfoLotacaoInclusao
    {
        TDadosLotacao dadosLotacao { get; set; }
        TIdeLotacao ideLotacao { get; set; }
    }
}
