using System;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoAfastamento : IeSocialEvtAdmissaoVinculoAfastamento
    {
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniAfast { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializedtIniAfast()
        {
            return (dtIniAfast != DateTime.MinValue);
        }
        //---------------------------------------------------------
        [RegularExpression(@"\d{2}")]
        public string codMotAfast { get; set; }
        //---------------------------------------------------------
    }
}
