/*
 * Contract of three settable string properties, with no behaviour.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITCtps
    {
        string nrCtps { get; set; }

        string serieCtps { get; set; }

        string ufCtps { get; set; }
    }
}
