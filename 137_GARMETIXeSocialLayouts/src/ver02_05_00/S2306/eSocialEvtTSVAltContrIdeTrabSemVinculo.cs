using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    /// <remarks/>
    [Serializable()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
    public class eSocialEvtTSVAltContrIdeTrabSemVinculo : IeSocialEvtTSVAltContrIdeTrabSemVinculo
    {

        [RegularExpression(@"\d{11}")]
        public string cpfTrab { get; set; }

        [XmlElement(DataType = "integer")]
        [RegularExpression(@"\d{3}")]
        public string codCateg { get; set; }
    }
}
