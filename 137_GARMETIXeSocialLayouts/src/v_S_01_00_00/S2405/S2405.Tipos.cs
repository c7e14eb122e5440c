// Layout v_S_01_00_00 of event S2405: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405
{
    /// <summary>
    /// Dependent record of the beneficiary. XmlSerializer skips a null string member, so tpDep,
    /// nmDep and the other strings are left out until set. An empty string is still written as an
    /// empty element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public class eSocialEvtCdBenefAltBeneficiarioDependente : GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.Interfaces.IBeneficiarioDependente
    {
        public string tpDep { get; set; }

        public string nmDep { get; set; }

        /// <summary>
        /// DataType date writes only the calendar part, for example 2010-03-15, so any time of day
        /// on the value is dropped.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtNascto { get; set; }

        /// <summary>
        /// XmlSerializer finds this method by its ShouldSerialize naming convention. DateTime
        /// cannot be null, so an unassigned dtNascto equals DateTime.MinValue, this returns false,
        /// and no birth-date element is written.
        /// </summary>
        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }

        /// <summary>
        /// The pattern is checked only when DataAnnotations validation runs, not during
        /// serialization, and it must cover the whole string: 12345678901 passes and 123.456.789-01
        /// fails. A null or empty value counts as valid.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfDep { get; set; }

        public string sexoDep { get; set; }

        public string depIRRF { get; set; }

        public string incFisMen { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public class eSocialEvtCdBenefAltBeneficiarioEndereco
    {
        public TEnderecoBrasil brasil { get; set; }

        public bool ShouldSerializebrasil()
        {
            return Util.SerializacaoHelper.TemConteudo(this.brasil);
        }

        public TEnderecoExterior exterior { get; set; }

        public bool ShouldSerializeexterior()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exterior);
        }

        /// <summary>
        /// Both address variants start as empty objects, so callers can set fields on either
        /// without null checks. Whether each one is written is decided at write time by TemConteudo
        /// in the ShouldSerialize methods above, not by null.
        /// </summary>
        public eSocialEvtCdBenefAltBeneficiarioEndereco()
        {
            this.brasil = new TEnderecoBrasil();
            this.exterior = new TEnderecoExterior();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public class eSocialEvtAltCadastralAltIdeBenef
    {
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfBenef { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    public class eSocialEvtCdBenefAltBeneficiario : GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.Interfaces.IeSocialEvtCdBenefAltBeneficiario
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAlteracao { get; set; }

        /// <summary>
        /// An alteration date left at its default is omitted instead of being written as
        /// 0001-01-01.
        /// </summary>
        public bool ShouldSerializedtAlteracao()
        {
            return this.dtAlteracao != System.DateTime.MinValue;
        }

        public GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.eSocialEvtCdBenefAltDadosBenef dadosBenef { get; set; }

        public bool ShouldSerializedadosBenef()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosBenef);
        }

        /// <summary>
        /// After construction dadosBenef is never null. Whether the element appears still depends
        /// on ShouldSerializedadosBenef.
        /// </summary>
        public eSocialEvtCdBenefAltBeneficiario()
        {
            this.dadosBenef = new GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2405.eSocialEvtCdBenefAltDadosBenef();
        }
    }

    /// <summary>
    /// Root of the S2405 document. XmlRoot names the outer element eSocial in the evtCdBenefAlt
    /// namespace. The constructor creates evtCdBenefAlt, which has no ShouldSerialize method, so it
    /// is written whenever the property is non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00", IsNullable = false)]
    public class S2405 : EventoBase, IeSocial, IEventoEsocial
    {
        public eSocialEvtCdBenefAlt evtCdBenefAlt { get; set; }

        public S2405()
        {
            this.evtCdBenefAlt = new eSocialEvtCdBenefAlt();
        }
    }
}
