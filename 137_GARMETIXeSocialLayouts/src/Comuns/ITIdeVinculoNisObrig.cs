/*
 * Contract of two settable string properties: cpfTrab and matricula.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITIdeVinculoNisObrig
    {
        string cpfTrab { get; set; }

        string matricula { get; set; }
    }
}
