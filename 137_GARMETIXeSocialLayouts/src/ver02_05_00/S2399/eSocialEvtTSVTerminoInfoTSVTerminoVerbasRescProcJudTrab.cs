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
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
    {
        [RegularExpression(@"\d")]
        public sbyte tpTrib { get; set; }

        [StringLength(21, MinimumLength = 3)]
        public string nrProcJud { get; set; }

        [XmlElement(DataType = "integer")]
        [RegularExpression(@"\d{1,14}")]
        public string codSusp { get; set; }

        public bool ShouldSerializecodSusp()
        {
            return !string.IsNullOrWhiteSpace(codSusp);
        }
    }
}
