/*
 * Declares seven read-write properties, all strings except the DateTime dtNascto. Unlike its S2400
 * namesake, it has no depSF or incTrab.
 */
namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.Interfaces
{
    public interface IBeneficiarioDependente
    {
        string cpfDep { get; set; }
        string depIRRF { get; set; }
        System.DateTime dtNascto { get; set; }
        string nmDep { get; set; }
        string tpDep { get; set; }
        string sexoDep { get; set; }
        string incFisMen { get; set; }
    }
}
