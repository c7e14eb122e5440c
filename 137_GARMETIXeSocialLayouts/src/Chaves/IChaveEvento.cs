/*
 * Contract shared by event keys: TpInsc, NrInsc, VersaoLayout and a read-only EnumEvento.
 */
namespace GARMETIX.eSocial.Layouts.Chaves
{

    public interface IChaveEvento
    {
        int TpInsc { get; set; }
        string NrInsc { get; set; }
        EnumVersaoLayout VersaoLayout { get; set; }

        EnumEvento EnumEvento { get; }
    }
}
