// Layout v_S_01_00_00 of event S2205: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltCadastral/v_S_01_00_00")]
    public class eSocialEvtAltCadastralIdeTrabalhador : IeSocialEvtAltCadastralIdeTrabalhador
    {
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }
    }
}
