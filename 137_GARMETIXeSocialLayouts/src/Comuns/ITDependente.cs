/*
 * Contract of eight settable properties: seven strings, including depIRRF and depSF, and one
 * DateTime.
 */
using System;

namespace GARMETIX.eSocial.Layouts.Comuns
{
    public interface ITDependente
    {
        string cpfDep { get; set; }

        string sexoDep { get; set; }

        string depIRRF { get; set; }

        string depSF { get; set; }

        DateTime dtNascto { get; set; }

        string incTrab { get; set; }

        string nmDep { get; set; }

        string tpDep { get; set; }
    }
}
