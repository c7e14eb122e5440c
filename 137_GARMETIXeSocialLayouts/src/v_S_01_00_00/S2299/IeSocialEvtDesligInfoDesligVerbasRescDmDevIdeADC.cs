/*
 * Contract holding the strings dsc and tpAcConv, a dtAcConv date that cannot be null, and a list
 * of idePeriodo entries one level deeper.
 */
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC
    {
        string dsc { get; set; }
        DateTime dtAcConv { get; set; }
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo> idePeriodo { get; set; }
        string tpAcConv { get; set; }
    }
}
