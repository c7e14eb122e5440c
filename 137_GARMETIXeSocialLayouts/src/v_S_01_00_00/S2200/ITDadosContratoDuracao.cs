/*
 * Declares objDet and clauAssec as strings, dtTerm as a DateTime and tpContr as a byte.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoDuracao 
    {
        string objDet { get; set; }
        string clauAssec { get; set; }
        DateTime dtTerm { get; set; }
        byte tpContr { get; set; }
    }
}
