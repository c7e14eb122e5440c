namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2300 {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute(ElementName="eSocial", Namespace="http://www.esocial.gov.br/schema/evt/evtTSVInicio/v02_05_00", IsNullable=false)]
    public class S2300 : EventoBase, IeSocial, IEventoEsocial, IS2300 {
        
        
        /// <remarks/>
        public eSocialEvtTSVInicio evtTSVInicio { get; set; }
        
        /// <remarks/>
        public S2300() {
            this.evtTSVInicio = new eSocialEvtTSVInicio();
        }
        
    }
}
