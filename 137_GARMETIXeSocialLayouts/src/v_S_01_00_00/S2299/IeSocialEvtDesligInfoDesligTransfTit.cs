/*
 * Contract holding a string, cpfSubstituto, and dtNascto, a DateTime that cannot be null.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    public interface IeSocialEvtDesligInfoDesligTransfTit
    {
        string cpfSubstituto { get; set; }
        DateTime dtNascto { get; set; }
    }
}
