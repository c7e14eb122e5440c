using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00", IsNullable = false)]
    public partial class S3000 : EventoBase, IeSocial, IEventoEsocial, IS3000
    {
         /// <remarks/>
        public eSocialEvtExclusao evtExclusao { get; set; }

        public S3000()
        {
            this.evtExclusao = new eSocialEvtExclusao();
        }
    }
}
