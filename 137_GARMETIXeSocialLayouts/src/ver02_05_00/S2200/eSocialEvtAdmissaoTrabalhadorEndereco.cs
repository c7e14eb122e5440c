using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhadorEndereco : IeSocialEvtAdmissaoTrabalhadorEndereco
    {
        //---------------------------------------------------------
        public TEnderecoBrasil brasil { get; set; }
        //---------------------------------------------------------
        public bool ShouldSerializebrasil()
        {
            return !string.IsNullOrWhiteSpace(brasil.dscLograd);
        }
        //---------------------------------------------------------
        public TEnderecoExterior exterior { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeexterior()
        {
            return !string.IsNullOrWhiteSpace(exterior.dscLograd);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorEndereco()
        {
            brasil = new TEnderecoBrasil();
            exterior = new TEnderecoExterior();
        }
        //---------------------------------------------------------
    }
}
