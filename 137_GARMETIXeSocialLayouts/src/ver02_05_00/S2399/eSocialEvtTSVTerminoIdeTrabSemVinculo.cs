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
    public class eSocialEvtTSVTerminoIdeTrabSemVinculo : IeSocialEvtTSVTerminoIdeTrabSemVinculo
    {

        [RegularExpression(@"\d{11}")]
        public string cpfTrab { get; set; }

        /// <summary>
        /// NIS do trabalhador sem vinculo
        /// </summary>
        [StringLength(11)]
        public string nisTrab { get; set; }

        public bool ShouldSerializenisTrab()
        {
            return !string.IsNullOrWhiteSpace(nisTrab);
        }

        [XmlElement(DataType = "integer")]
        [RegularExpression(@"\d{3}")]
        public string codCateg { get; set; }
    }
}
