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
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
    {
        [RegularExpression(@"\d")]
        public sbyte tpInsc { get; set; }

        [RegularExpression(@"\d{8,15}")]
        public string nrInsc { get; set; }

        [StringLength(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        [XmlElement("detVerbas")]
        public List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        public bool ShouldSerializeinfoAgNocivo()
        {
            return infoAgNocivo.grauExp > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }

        public bool ShouldSerializeinfoSimples()
        {
            return infoSimples.indSimples > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot()
        {
            this.infoSimples = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples();
            this.infoAgNocivo = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo();
            this.detVerbas = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas>();
        }
    }
}
