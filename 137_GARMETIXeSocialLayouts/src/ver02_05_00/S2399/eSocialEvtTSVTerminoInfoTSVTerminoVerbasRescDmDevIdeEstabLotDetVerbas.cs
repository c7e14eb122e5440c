using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{
    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
    {
        [StringLength(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        [StringLength(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        public decimal qtdRubr { get; set; }

        public bool ShouldSerializeqtdRubr()
        {
            return qtdRubr > 0;
        }

        public decimal fatorRubr { get; set; }

        public bool ShouldSerializefatorRubr()
        {
            return fatorRubr > 0;
        }

        public decimal vrUnit { get; set; }

        public bool ShouldSerializevrUnit()
        {
            return vrUnit > 0;
        }

        public decimal vrRubr { get; set; }
    }
}
