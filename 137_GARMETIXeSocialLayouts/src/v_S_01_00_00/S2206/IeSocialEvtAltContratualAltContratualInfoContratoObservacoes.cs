/*
 * Entry of the observacoes list, wrapping a single observacao string.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoContratoObservacoes
    {
        string observacao { get; set; }
    }
}
