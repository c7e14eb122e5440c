using GARMETIX.eSocial.Layouts.Comuns;
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Diagnostics;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    public partial class eSocialEvtExclusao: IeSocialEvtExclusao
    {
        /// <remarks/>
        public eSocialEvtExclusaoIdeEvento ideEvento { get; set; }

        /// <remarks/>
        public TEmpregador ideEmpregador { get; set; }

        /// <remarks/>
        public eSocialEvtExclusaoInfoExclusao infoExclusao { get; set; }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtExclusao()
        {
            this.infoExclusao = new eSocialEvtExclusaoInfoExclusao();
            this.ideEmpregador = new TEmpregador();
            this.ideEvento = new eSocialEvtExclusaoIdeEvento();
        }
    }
}
