using System;
using System.Xml.Serialization;
using System.Xml;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2306
{
    /// <remarks/>
    [Serializable()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v02_05_00")]
    public class eSocialEvtTSVAltContr:IeSocialEvtTSVAltContr
    {
        [XmlAttribute(DataType = "ID")]
        public string Id { get; set; }

        /// <summary>
        /// Informações do Evento
        /// </summary>
        public GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// Informações do Empregador
        /// </summary>
        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        /// <summary>
        /// Informações da trabalhador sem vinculo
        /// </summary>
        public eSocialEvtTSVAltContrIdeTrabSemVinculo ideTrabSemVinculo { get; set; }

        /// <summary>
        /// Informações da alteração contratual do trabalhador sem vinculo
        /// </summary>
        public eSocialEvtTSVAltContrInfoTSVAlteracao infoTSVAlteracao { get; set; }

        public eSocialEvtTSVAltContr()
        {
            this.infoTSVAlteracao = new eSocialEvtTSVAltContrInfoTSVAlteracao();
            this.ideTrabSemVinculo = new eSocialEvtTSVAltContrIdeTrabSemVinculo();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab();
        }
    }
}
