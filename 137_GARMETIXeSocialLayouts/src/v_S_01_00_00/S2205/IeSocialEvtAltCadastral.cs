/*
 * Event contract for evtAltCadastral: a string Id, the employer and event identifiers from Comuns,
 * the ideTrabalhador group holding cpfTrab, and the alteracao payload.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{

    public interface IeSocialEvtAltCadastral
    {
        eSocialEvtAltCadastralAlteracao alteracao { get; set; }
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAltCadastralIdeTrabalhador ideTrabalhador { get; set; }
    }
}
