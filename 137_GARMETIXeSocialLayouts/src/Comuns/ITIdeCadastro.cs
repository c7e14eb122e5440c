/*
 * Contract of procEmi and tpAmb as int, and verProc as string.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITIdeCadastro
    {
        int procEmi { get; set; }

        int tpAmb { get; set; }

        string verProc { get; set; }
    }
}
