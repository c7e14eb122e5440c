using System;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhadorNascimento : IeSocialEvtAdmissaoTrabalhadorNascimento
    {
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNascto { get; set; }
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute(DataType = "integer")]
        public string codMunic { get; set; }
        //---------------------------------------------------------
        public string uf { get; set; }
        //---------------------------------------------------------
        public string paisNascto { get; set; }
        //---------------------------------------------------------
        public string paisNac { get; set; }
        //---------------------------------------------------------
        [StringLength(70, MinimumLength = 2)]
        public string nmMae { get; set; }
        //---------------------------------------------------------
        [StringLength(70, MinimumLength = 2)]
        public string nmPai { get; set; }
        //---------------------------------------------------------
    }
}
