using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    /// <remarks/>
    [Serializable()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracao : IeSocialEvtTSVAltContrInfoTSVAlteracao
    {
        public eSocialEvtTSVAltContrInfoTSVAlteracao()
        {
            this.infoComplementares = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares();
        }

        /// <summary>
        /// Data da alteração.
        /// </summary>
        [XmlElement(DataType = "date")]
        public DateTime dtAlteracao { get; set; }

        /// <summary>
        /// Informações complementares ao contrato de estágio.
        /// </summary>
        public eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares infoComplementares { get; set; }


    }
}
