/*
 * Entry of the observacoes list, wrapping one observacao string.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    public interface IeSocialEvtDesligInfoDesligObservacoes
    {
        string observacao { get; set; }
    }
}
