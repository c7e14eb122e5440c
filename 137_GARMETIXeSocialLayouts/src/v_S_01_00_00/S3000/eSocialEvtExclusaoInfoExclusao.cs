using GARMETIX.eSocial.Layouts.Comuns;
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Diagnostics;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2102.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtExclusao/v_S_01_00_00")]
    public partial class eSocialEvtExclusaoInfoExclusao: IeSocialEvtExclusaoInfoExclusao
    {
        /// <remarks/>
        public string tpEvento { get; set; }

        /// <remarks/>
        public string nrRecEvt { get; set; }

        /// <remarks/>
        public eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador { get; set; }

        public bool ShouldSerializeideTrabalhador()
        {
            return !string.IsNullOrWhiteSpace(this.ideTrabalhador.cpfTrab);
        }

        /// <remarks/>
        public eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto { get; set; }

        public bool ShouldSerializeideFolhaPagto()
        {
            return this.ideFolhaPagto.indApuracao > 0;
        }

        public eSocialEvtExclusaoInfoExclusao()
        {
            this.ideFolhaPagto = new eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto();
            this.ideTrabalhador = new eSocialEvtExclusaoInfoExclusaoIdeTrabalhador();
        }
    }
}
