using System;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public partial class eSocialEvtDeslig : IeSocialEvtDeslig
    {
        public TIdeEveTrab ideEvento { get; set; }

        public TEmpregador ideEmpregador { get; set; }

        public TIdeVinculoNisObrig ideVinculo { get; set; }

        public eSocialEvtDesligInfoDeslig infoDeslig { get; set; }

        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtDeslig()
        {
            infoDeslig = new eSocialEvtDesligInfoDeslig();
            ideVinculo = new TIdeVinculoNisObrig();
            ideEmpregador = new TEmpregador();
            ideEvento = new TIdeEveTrab();
        }
    }
}
