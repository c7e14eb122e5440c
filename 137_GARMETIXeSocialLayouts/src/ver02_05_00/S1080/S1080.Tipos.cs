// Layout ver02_05_00 of event S1080: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabOperPort/v02_05_00")]
    public class eSocialEvtTabOperPortInfoOperPortuarioExclusao : IeSocialEvtTabOperPortInfoOperPortuarioExclusao
    {
        public TIdeOperPortuario ideOperPortuario { get; set; }

        public bool ShouldSerializeideOperPortuario()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideOperPortuario);
        }

        public eSocialEvtTabOperPortInfoOperPortuarioExclusao()
        {
            this.ideOperPortuario = new TIdeOperPortuario();
        }
    }
}
