/*
 * Contract holding the strings nrInsc and codLotacao, an sbyte tpInsc, a detVerbas list, and
 * single infoAgNocivo and infoSimples groups.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{

    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
    {
        string codLotacao { get; set; }
        List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas> detVerbas { get; set; }
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples infoSimples { get; set; }
        string nrInsc { get; set; }
        /// <summary>
        /// tpInsc is an sbyte here, where the S2200 identifiers use byte, so only 0–127 of the
        /// positive values fit.
        /// </summary>
        sbyte tpInsc { get; set; }
    }
}
