// Layout ver02_05_00 of event S2306: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
    {
        public string nmCargo { get; set; }

        public string CBOCargo { get; set; }

        public string nmFuncao { get; set; }

        public string CBOFuncao { get; set; }
    }
}
