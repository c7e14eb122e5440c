using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S3000
{

    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v02_05_00")]
    [XmlRoot(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v02_05_00", IsNullable = false)]

    // REFERENCE Versão: 2.5.0

    /// <summary>
    /// Evento de Exclusão de Informações de Trabalhador. 
    /// </summary>
    public class S3000 : EventoBase, IeSocial, IEventoEsocial, IS3000
    {
        /// <summary>
        /// Campos da Classe
        /// </summary>
        public eSocialEvtExclusao evtExclusao { get; set; }

        /// <summary>
        /// Instancia campos da Classe
        /// </summary>
        public S3000()
        {
            this.evtExclusao = new eSocialEvtExclusao();
        }
    }
}
