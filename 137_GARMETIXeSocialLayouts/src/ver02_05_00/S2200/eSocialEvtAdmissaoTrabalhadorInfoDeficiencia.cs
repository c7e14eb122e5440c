using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhadorInfoDeficiencia : IeSocialEvtAdmissaoTrabalhadorInfoDeficiencia
    {
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string defFisica { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string defVisual { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string defAuditiva { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string defMental { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string defIntelectual { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string reabReadap { get; set; }
        //---------------------------------------------------------
        [RegularExpression("[N|S]")]
        public string infoCota { get; set; }

        //---------------------------------------------------------
        [StringLength(255, MinimumLength = 3)]
        public string observacao { get; set; }
        //---------------------------------------------------------
    }
}
