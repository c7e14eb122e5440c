using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S3000
{
    /// <summary>
    ///Evento de Exclusão de Informações de Trabalhador. 
    /// </summary>
    /// <remarks>
    /// Versão: 2.5.0
    /// </remarks>
    ///
    [Serializable()]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v02_05_00")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    public class eSocialEvtExclusao : IeSocialEvtExclusao
    {

        /// <summary>
        /// Elemento com informações do evento.
        /// </summary>
        public eSocialEvtExclusaoIdeEvento ideEvento { get; set; }

        /// <summary>
        /// Elemento com identificação do empregador.
        /// </summary>
        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// Elemento com informações da solicitação de exclusão do evento.
        /// </summary>
        public eSocialEvtExclusaoInfoExclusao infoExclusao { get; set; }

        /// <summary>
        /// Chave de validação do XML
        /// </summary>
        [XmlAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtExclusao()
        {
            this.infoExclusao = new eSocialEvtExclusaoInfoExclusao();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideEvento = new eSocialEvtExclusaoIdeEvento();
        }

    }
}
