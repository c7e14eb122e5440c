/*
 * Declares an Id string and three nested objects, matching the layout of the S1005 and S1010 event
 * interfaces.
 */
using GARMETIX.eSocial.Layouts.Comuns;
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface IeSocialEvtTabLotacao
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeCadastro ideEvento { get; set; }
        eSocialEvtTabLotacaoInfoLotacao infoLotacao { get; set; }
    }
    
}
