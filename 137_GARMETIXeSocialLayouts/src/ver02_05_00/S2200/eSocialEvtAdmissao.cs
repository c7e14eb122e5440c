using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissao : IeSocialEvtAdmissao
    {
        //---------------------------------------------------------
        public TIdeEveTrab ideEvento { get; set; }
        //---------------------------------------------------------
        public TEmpregador ideEmpregador { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhador trabalhador { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculo vinculo { get; set; }
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissao()
        {
            vinculo = new eSocialEvtAdmissaoVinculo();
            trabalhador = new eSocialEvtAdmissaoTrabalhador();
            ideEmpregador = new TEmpregador();
            ideEvento = new TIdeEveTrab();
        }
        //---------------------------------------------------------
    }
}
