using GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2206.interfaces;
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2206
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public partial class TIdeVinculo : ITIdeVinculo
    {

        /// <remarks/>
        [RegularExpression("\\d{11}")]
        public string cpfTrab { get; set; }

        /// <remarks/>
        [StringLength(30, MinimumLength= 1)]
        public string matricula { get; set; }
    }
}
