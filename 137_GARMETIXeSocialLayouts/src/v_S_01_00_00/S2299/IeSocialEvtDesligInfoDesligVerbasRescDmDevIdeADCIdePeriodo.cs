/*
 * Contract pairing a string, perRef, with a list of ideEstabLot entries, which may be empty or
 * null.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
    {
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot> ideEstabLot { get; set; }
        string perRef { get; set; }
    }
}
