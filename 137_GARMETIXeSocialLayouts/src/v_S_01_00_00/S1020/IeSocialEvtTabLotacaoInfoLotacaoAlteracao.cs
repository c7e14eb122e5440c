/*
 * Declares dadosLotacao and ideLotacao as in the inclusion shape, and adds a novaValidade period.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocialEvtTabLotacaoInfoLotacaoAlteracao
    {
        TDadosLotacao dadosLotacao { get; set; }
        TIdeLotacao ideLotacao { get; set; }
        TPeriodoValidade novaValidade { get; set; }
    }
    
}
