/*
 * Declares nrInsc as a string and tpInsc as a read-write int.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITTransmissor
    {
        string nrInsc { get; set; }
        int tpInsc { get; set; }
    }
}
