/*
 * Contract for one dmDev entry: a string, ideDmDev, and three lists nested below it.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDev
    {
        string ideDmDev { get; set; }
        /// <summary>
        /// The element types do not follow the property names: infoPerAnt holds IdeADC entries and
        /// infoPerApur holds IdeEstabLot entries.
        /// </summary>
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC> infoPerAnt { get; set; }
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot> infoPerApur { get; set; }
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm> infoTrabInterm { get; set; }
    }
}
