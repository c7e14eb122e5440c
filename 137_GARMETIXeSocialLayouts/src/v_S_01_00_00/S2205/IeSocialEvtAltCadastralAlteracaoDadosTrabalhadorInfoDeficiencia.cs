/*
 * Contract declaring the same eight string members as the S2200 InfoDeficiencia contract, again in
 * this namespace, so every flag here is text.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
    {
        string defAuditiva { get; set; }
        string defFisica { get; set; }
        string defIntelectual { get; set; }
        string defMental { get; set; }
        string defVisual { get; set; }
        string infoCota { get; set; }
        string observacao { get; set; }
        string reabReadap { get; set; }
    }
}
