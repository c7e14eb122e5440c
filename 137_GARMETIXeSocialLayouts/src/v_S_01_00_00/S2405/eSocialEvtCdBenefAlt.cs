using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Diagnostics;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public partial class eSocialEvtCdBenefAlt
    {
        [XmlAttribute(DataType = "ID")]
        public string Id { get; set; }

        /// <remarks/>
        public TIdeEveTrab ideEvento { get; set; }

        /// <remarks/>
        public TEmpregador ideEmpregador { get; set; }

        /// <remarks/>
        public eSocialEvtAltCadastralAltIdeBenef ideBenef { get; set; }

        /// <remarks/>
        public eSocialEvtCdBenefAltBeneficiario alteracao { get; set; }

        public eSocialEvtCdBenefAlt()
        {
            this.alteracao = new eSocialEvtCdBenefAltBeneficiario();
            this.ideBenef = new eSocialEvtAltCadastralAltIdeBenef();
            this.ideEmpregador = new TEmpregador();
            this.ideEvento = new TIdeEveTrab();
        }
    }
}
