using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{

    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    [XmlRoot(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00", IsNullable = false)]

    // REFERENCE Versão: 2.5.0

    public class S2399 : EventoBase, IeSocial, IEventoEsocial, IS2399
    {
        /// <remarks/>
        public eSocialEvtTSVTermino evtTSVTermino { get; set; }

        /// <summary>
        /// Instancia campos da Classe
        /// </summary>
        public S2399()
        {
            this.evtTSVTermino = new eSocialEvtTSVTermino();
        }

    }
}
