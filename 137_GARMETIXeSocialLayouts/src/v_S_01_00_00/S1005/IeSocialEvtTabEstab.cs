/*
 * Declares an Id string and three nested objects, mirroring the S1000 event shape but with
 * infoEstab.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocialEvtTabEstab
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeCadastro ideEvento { get; set; }
        eSocialEvtTabEstabInfoEstab infoEstab { get; set; }
    }
}
