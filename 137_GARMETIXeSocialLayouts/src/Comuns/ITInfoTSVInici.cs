/*
 * Declares read-write string properties matricula and nrProcTrab that implementers must expose.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITInfoTSVInici
    {
        string matricula { get; set; }
        string nrProcTrab { get; set; }
    }
}
