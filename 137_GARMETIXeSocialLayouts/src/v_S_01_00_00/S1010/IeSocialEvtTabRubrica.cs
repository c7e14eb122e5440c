/*
 * Declares an Id string and three nested objects, following the same layout as the S1005 event.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocialEvtTabRubrica
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeCadastro ideEvento { get; set; }
        eSocialEvtTabRubricaInfoRubrica infoRubrica { get; set; }
    }
}
