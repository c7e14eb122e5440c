using System;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{
    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTermino : IeSocialEvtTSVTermino
    {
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
        public eSocialEvtTSVTerminoIdeTrabSemVinculo ideTrabSemVinculo { get; set; }

        /// <summary>
        /// Informações do termino de trabalho sem vinculo
        /// </summary>
        public eSocialEvtTSVTerminoInfoTSVTermino infoTSVTermino { get; set; }

        [XmlAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTSVTermino()
        {
            this.infoTSVTermino = new eSocialEvtTSVTerminoInfoTSVTermino();
            this.ideTrabSemVinculo = new eSocialEvtTSVTerminoIdeTrabSemVinculo();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab();
        }
    }
}
