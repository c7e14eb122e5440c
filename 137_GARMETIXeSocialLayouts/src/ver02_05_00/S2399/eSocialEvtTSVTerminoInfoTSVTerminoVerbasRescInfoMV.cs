using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{

    /// <remarks/>
    [Serializable()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [XmlType(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
    {
        [RegularExpression(@"\d")]
        public sbyte indMV { get; set; }

        /// <summary>
        /// Informações de remunerações de outras empresas.
        /// </summary>
        [XmlElement("remunOutrEmpr")]
        public List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV()
        {
            this.remunOutrEmpr = new List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas>();
        }
    }
}
