/*
 * Pairs a string codHorContrat with dia, a byte limited to 0–255.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITHorario
    {
        string codHorContrat { get; set; }

        byte dia { get; set; }
    }
}
