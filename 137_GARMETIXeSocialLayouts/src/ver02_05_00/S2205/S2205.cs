namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2205
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace="http://www.esocial.gov.br/schema/evt/evtAltCadastral/v02_05_00", IsNullable=false)]
    public class S2205 : EventoBase, IeSocial, IEventoEsocial, IS2205
    {
        //---------------------------------------------------------
        public eSocialEvtAltCadastral evtAltCadastral { get; set; }
        //---------------------------------------------------------
        public S2205()
        {
            evtAltCadastral = new eSocialEvtAltCadastral();
        }
        //---------------------------------------------------------
    }
}
