// Layout ver02_05_00 of event SRemoverEmpregador: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.SRemoverEmpregador
{
    /// <summary>
    /// The root element is eSocial in the evtInfoEmpregador namespace. This class implements
    /// IEventoEsocial but not IeSocial, unlike the S2298 and S2299 roots.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00", IsNullable = false)]
    public class SRemoverEmpregador : EventoBase, IEventoEsocial
    {
        /// <summary>
        /// The only child reuses the S1000 layout's eSocialEvtInfoEmpregador class instead of a
        /// type of its own.
        /// </summary>
        public GARMETIX.eSocial.Layouts.ver02_05_00.S1000.eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }

        /// <summary>
        /// The child is created here, so a new instance never serializes with a null
        /// evtInfoEmpregador.
        /// </summary>
        public SRemoverEmpregador()
        {
            this.evtInfoEmpregador = new GARMETIX.eSocial.Layouts.ver02_05_00.S1000.eSocialEvtInfoEmpregador();
        }
    }
}
