/*
 * Declares the sibling members inclusao, alteracao and exclusao. Which of them are set, and how
 * many, is not checked here.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocialEvtTabLotacaoInfoLotacao
    {
        eSocialEvtTabLotacaoInfoLotacaoInclusao inclusao { get; set; }
        eSocialEvtTabLotacaoInfoLotacaoAlteracao alteracao { get; set; }
        eSocialEvtTabLotacaoInfoLotacaoExclusao exclusao { get; set; }
    }
}
