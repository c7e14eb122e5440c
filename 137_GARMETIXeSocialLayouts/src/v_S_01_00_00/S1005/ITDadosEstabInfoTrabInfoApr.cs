/*
 * Declares nrProcJud plus an infoEntEduc list that may hold any number of entries.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoTrabInfoApr
    {
        List<TDadosEstabInfoTrabInfoAprInfoEntEduc> infoEntEduc { get; set; }
        string nrProcJud { get; set; }
    }
}
