using System;
using System.Xml.Serialization;
using System.Xml;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S3000
{
    /// <summary>
    /// Elemento com informações da solicitação de exclusão do evento.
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
    public class eSocialEvtExclusaoInfoExclusao : IeSocialEvtExclusaoInfoExclusao
    {
        public eSocialEvtExclusaoInfoExclusao()
        {
            this.ideFolhaPagto = new eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto();
            this.ideTrabalhador = new eSocialEvtExclusaoInfoExclusaoIdeTrabalhador();
        }

        /// <summary>
        /// Indicação do evento que será excluído.
        /// </summary>
        public string tpEvento { get; set; }

        /// <summary>
        /// Número do recibo de entrega do evento que será excluído.
        /// </summary>
        public string nrRecEvt { get; set; }

        /// <summary>
        /// Elemento com informações de identificação do trabalhador.
        /// </summary>
        public eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador { get; set; }

        public bool ShouldSerializeideTrabalhador()
        {
            return !string.IsNullOrWhiteSpace(ideTrabalhador.cpfTrab);
        }

        /// <summary>
        /// Elemento com informações para identificação de recibo de folha de pagamento a ser excluído.
        /// </summary>
        public eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto { get; set; }

        public bool ShouldSerializeideFolhaPagto()
        {
            return ideFolhaPagto.indApuracao > 0;
        }
    }
}
