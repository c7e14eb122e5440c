using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{

    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
    {
        [StringLength(30, MinimumLength = 1)]
        public string ideDmDev { get; set; }

        [XmlElement("ideEstabLot")]
        public List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot> ideEstabLot { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev()
        {
            this.ideEstabLot = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot>();
        }
    }
}
