/*
 * Contract grouping two lists, dmDev and procJudTrab, and two single groups, infoMV and procCS;
 * either list may be empty or null.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligVerbasResc
    {
        List<eSocialEvtDesligInfoDesligVerbasRescDmDev> dmDev { get; set; }
        eSocialEvtDesligInfoDesligVerbasRescInfoMV infoMV { get; set; }
        eSocialEvtDesligInfoDesligVerbasRescProcCS procCS { get; set; }
        List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> procJudTrab { get; set; }
    }
}
