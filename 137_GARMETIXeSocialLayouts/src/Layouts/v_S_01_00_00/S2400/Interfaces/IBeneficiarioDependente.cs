/*
 * Declares nine read-write properties, all strings except dtNascto, which is a DateTime. The S2405
 * interface of the same name has the same fields except depSF and incTrab.
 */
namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2400.Interfaces
{
    public interface IBeneficiarioDependente
    {
        string cpfDep { get; set; }
        string depIRRF { get; set; }
        string depSF { get; set; }
        System.DateTime dtNascto { get; set; }
        string incTrab { get; set; }
        string nmDep { get; set; }
        string tpDep { get; set; }
        string sexoDep { get; set; }
        string incFisMen { get; set; }
    }
}
