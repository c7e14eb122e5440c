/*
 * Declares codMunic, idVara and ufVara, all as read-write strings.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface ITDadosProcDadosProcJud
    {
        string codMunic { get; set; }
        string idVara { get; set; }
        string ufVara { get; set; }
    }
}
