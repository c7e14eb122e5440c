/*
 * Declares an Id string and three nested objects, in the same layout as the S1020 event interface.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocialEvtTabProcesso
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeCadastro ideEvento { get; set; }
        eSocialEvtTabProcessoInfoProcesso infoProcesso { get; set; }
    }
}
