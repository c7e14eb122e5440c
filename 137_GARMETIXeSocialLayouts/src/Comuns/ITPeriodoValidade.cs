/*
 * Declares fimValid and iniValid as read-write strings rather than DateTime values.
 */
namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITPeriodoValidade
    {
        string fimValid { get; set; }
        string iniValid { get; set; }
    }
}
