// Layout v_S_01_00_00 of event S2400: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400
{
    /// <summary>
    /// Maps the S-2400 event to XML for XmlSerializer in the evtCdBenefIn namespace, from the S2400
    /// root down through evtCdBenefIn and beneficiario to endereco and the dependente list.
    /// Constructors create each nested object and the list, so a caller fills values directly. Each
    /// ShouldSerialize method then drops its optional element: object children use TemConteudo,
    /// while dates and numbers use MinValue sentinels. Strings without such a method appear
    /// whenever they are non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00")]
    public class eSocialEvtCdBenefInBeneficiarioDependente : GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2400.Interfaces.IBeneficiarioDependente
    {
        public string tpDep { get; set; }

        public string nmDep { get; set; }

        /// <summary>
        /// An unset dtNascto stays at DateTime.MinValue and is skipped by the method below. A set
        /// value is written in yyyy-MM-dd form without a time.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtNascto { get; set; }

        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }

        /// <summary>
        /// Only DataAnnotations validation checks this. Exactly 11 digits pass, null or empty also
        /// passes, and anything else fails.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfDep { get; set; }

        public string sexoDep { get; set; }

        public string depIRRF { get; set; }

        public string incFisMen { get; set; }

        public string depSF { get; set; }

        public string incTrab { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00")]
    public class eSocialEvtCdBenefInBeneficiarioEndereco
    {
        /// <summary>
        /// Both brasil and exterior are built in the constructor and judged separately by
        /// TemConteudo. Which of them appear depends on what that helper reports for each, not on
        /// null.
        /// </summary>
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

        public eSocialEvtCdBenefInBeneficiarioEndereco()
        {
            this.brasil = new TEnderecoBrasil();
            this.exterior = new TEnderecoExterior();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00")]
    public class eSocialEvtCdBenefIn
    {
        /// <summary>
        /// This child and the two below are created by the constructor, so neither reads nor
        /// assignments need a null check first.
        /// </summary>
        public TIdeEveTrab ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        public eSocialEvtCdBenefInBeneficiario beneficiario { get; set; }

        public bool ShouldSerializebeneficiario()
        {
            return Util.SerializacaoHelper.TemConteudo(this.beneficiario);
        }

        /// <summary>
        /// This is written as an attribute on the evtCdBenefIn start tag and is left out while
        /// null.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtCdBenefIn()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.beneficiario = new eSocialEvtCdBenefInBeneficiario();
        }
    }

    /// <summary>
    /// XmlRoot names the document element eSocial in the event namespace, so serializing an S2400
    /// produces an eSocial element with evtCdBenefIn written inside it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00", IsNullable = false)]
    public class S2400 : EventoBase, IeSocial, IEventoEsocial
    {
        /// <summary>
        /// This has no ShouldSerialize method, so it is written whenever it is non-null, and the
        /// constructor makes it non-null on a new instance.
        /// </summary>
        public eSocialEvtCdBenefIn evtCdBenefIn { get; set; }

        public S2400()
        {
            this.evtCdBenefIn = new eSocialEvtCdBenefIn();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCdBenefIn/v_S_01_00_00")]
    public class eSocialEvtCdBenefInBeneficiario : GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2400.Interfaces.IeSocialEvtCdBenefInBeneficiario
    {
        /// <summary>
        /// Only DataAnnotations validation checks this: 11 digits pass, null or empty passes, and a
        /// value with separators fails.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfBenef { get; set; }

        public string nmBenefic { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtNascto { get; set; }

        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtInicio { get; set; }

        public bool ShouldSerializedtInicio()
        {
            return this.dtInicio != System.DateTime.MinValue;
        }

        public string sexo { get; set; }

        /// <summary>
        /// This uses the -128 sentinel: assigning 1 writes racaCor, and the default is skipped.
        /// </summary>
        public sbyte racaCor { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeracaCor()
        {
            return this.racaCor != sbyte.MinValue;
        }

        /// <summary>
        /// int.MinValue marks estCiv as not set, so it is written only after a caller assigns a
        /// value.
        /// </summary>
        public int estCiv { get; set; } = int.MinValue;

        public bool ShouldSerializeestCiv()
        {
            return this.estCiv != int.MinValue;
        }

        public string incFisMen { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtIncFisMen { get; set; }

        /// <summary>
        /// This looks only at the date, so dtIncFisMen is written whenever it is set, even if
        /// incFisMen is null.
        /// </summary>
        public bool ShouldSerializedtIncFisMen()
        {
            return this.dtIncFisMen != System.DateTime.MinValue;
        }

        public eSocialEvtCdBenefInBeneficiarioEndereco endereco { get; set; }

        public bool ShouldSerializeendereco()
        {
            return Util.SerializacaoHelper.TemConteudo(this.endereco);
        }

        /// <summary>
        /// The list is flattened into repeated dependente elements. An empty list writes none, so a
        /// beneficiario with no dependents needs no extra handling.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("dependente")]
        public List<eSocialEvtCdBenefInBeneficiarioDependente> dependente { get; set; }

        /// <summary>
        /// Pre-building endereco lets callers set address fields directly. Whether the address
        /// block is written still depends on ShouldSerializeendereco.
        /// </summary>
        public eSocialEvtCdBenefInBeneficiario()
        {
            this.endereco = new eSocialEvtCdBenefInBeneficiarioEndereco();
            this.dependente = new List<eSocialEvtCdBenefInBeneficiarioDependente>();
        }
    }
}
