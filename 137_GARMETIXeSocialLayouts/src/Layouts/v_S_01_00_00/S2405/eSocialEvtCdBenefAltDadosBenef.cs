using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Diagnostics;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405;

namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public partial class eSocialEvtCdBenefAltDadosBenef
    {
        /// <remarks/>
        [StringLength(70, MinimumLength = 2)]
        public string nmBenefic { get; set; }

        /// <remarks/>
        [RegularExpression("[F|M]")]
        public string sexo { get; set; }

        /// <remarks/>
        [RegularExpression("\\d")]
        public sbyte racaCor { get; set; }

        /// <remarks/>
        public int estCiv { get; set; }
        public bool ShouldSerializeestCiv()
        {
            return this.estCiv != int.MinValue;
        }

        /// <remarks/>
        [RegularExpression("[S|N]")]
        public string incFisMen { get; set; }

        /// <remarks/>
        public eSocialEvtCdBenefAltBeneficiarioEndereco endereco { get; set; }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public List<eSocialEvtCdBenefAltBeneficiarioDependente> dependente { get; set; }

        public eSocialEvtCdBenefAltDadosBenef()
        {
            this.endereco = new eSocialEvtCdBenefAltBeneficiarioEndereco();
            this.dependente = new List<eSocialEvtCdBenefAltBeneficiarioDependente>();
        }
    }
}
