/*
 * Extends ITIdeCadastro with indRetif and nrRecibo, so implementers carry five properties.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITIdeEveTrab : ITIdeCadastro
    {
        int indRetif { get; set; }

        string nrRecibo { get; set; }
    }
}
