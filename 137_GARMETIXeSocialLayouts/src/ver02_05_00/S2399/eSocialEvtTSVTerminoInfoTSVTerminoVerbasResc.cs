using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{

    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasResc
    {

        [XmlElement("dmDev")]
        public List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> dmDev { get; set; }

        [XmlElement("procJudTrab")]
        public List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab> procJudTrab { get; set; }

        public bool ShouldSerializeprocJudTrab()
        {
            return procJudTrab.Count > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV infoMV { get; set; }

        public bool ShouldSerializeinfoMV()
        {
            return infoMV.indMV > 0;
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc()
        {
            this.infoMV = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV();
            this.procJudTrab = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab>();
            this.dmDev = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev>();
        }
    }
}
