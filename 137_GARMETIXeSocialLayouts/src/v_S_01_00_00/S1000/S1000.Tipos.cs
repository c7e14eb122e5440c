// Layout v_S_01_00_00 of event S1000: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    /// <summary>
    /// Validity period held as two year-month strings. The pattern attributes only take effect when
    /// DataAnnotations validation is run on the object, because XmlSerializer does not check them.
    /// The class has no ShouldSerialize methods, so a null iniValid or fimValid is left out of the
    /// XML, while an empty string is written as an empty element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TIdePeriodo : ITIdePeriodo
    {
        /// <summary>
        /// "2021-07" passes, but "2021-7" and "2021-07-01" fail, because RegularExpressionAttribute
        /// requires the pattern to match the whole string.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// Employer registration block used by both inclusao and alteracao. Each int field starts at
    /// int.MinValue as its "not set" mark and has a ShouldSerialize method. XmlSerializer finds
    /// that method by the name ShouldSerialize plus the property name, so renaming one without the
    /// other turns the check off.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregador : ITInfoEmpregador
    {
        /// <summary>
        /// There is no check for this field, so a null classTrib is omitted and an empty string is
        /// written as an empty element.
        /// </summary>
        public string classTrib { get; set; }

        /// <summary>
        /// Only int.MinValue counts as unset, so 0 is a real value. For example, indCoop = 0 makes
        /// ShouldSerializeindCoop return true, and the XML gets an indCoop element containing 0.
        /// </summary>
        public int indCoop { get; set; } = int.MinValue;

        public bool ShouldSerializeindCoop()
        {
            return this.indCoop != int.MinValue;
        }

        public int indConstr { get; set; } = int.MinValue;

        public bool ShouldSerializeindConstr()
        {
            return this.indConstr != int.MinValue;
        }

        public int indDesFolha { get; set; } = int.MinValue;

        public bool ShouldSerializeindDesFolha()
        {
            return this.indDesFolha != int.MinValue;
        }

        public int indOptRegEletron { get; set; } = int.MinValue;

        public bool ShouldSerializeindOptRegEletron()
        {
            return this.indOptRegEletron != int.MinValue;
        }

        public string cnpjEFR { get; set; }

        public bool ShouldSerializecnpjEFR()
        {
            // IsNullOrWhiteSpace drops the element for null, "" and "   ". A value with padding,
            // such as " 123 ", is still written untrimmed.
            return !string.IsNullOrWhiteSpace(this.cnpjEFR);
        }

        public TInfoEmpregadorDadosIsencao dadosIsencao { get; set; }

        public bool ShouldSerializedadosIsencao()
        {
            // Whether this block appears depends on what TemConteudo reports for it. The
            // constructor below always fills the property, so this check, not a null test,
            // decides.
            return Util.SerializacaoHelper.TemConteudo(this.dadosIsencao);
        }

        public TInfoEmpregadorInfoOrgInternacional infoOrgInternacional { get; set; }

        public bool ShouldSerializeinfoOrgInternacional()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoOrgInternacional);
        }

        /// <summary>
        /// Both child blocks are pre-created so callers can set nested fields, such as
        /// dadosIsencao.nrCertif, without null checks. Keeping these empty blocks out of the XML is
        /// left to the TemConteudo checks.
        /// </summary>
        public TInfoEmpregador()
        {
            this.dadosIsencao = new TInfoEmpregadorDadosIsencao();
            this.infoOrgInternacional = new TInfoEmpregadorInfoOrgInternacional();
        }
    }

    /// <summary>
    /// Exemption certificate data. The dates are plain DateTime, and DateTime.MinValue, which is
    /// also default(DateTime), marks an unset date. That is why these fields need no initializer,
    /// unlike the int fields.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregadorDadosIsencao : ITInfoEmpregadorDadosIsencao
    {
        public string ideMinLei { get; set; }

        public string nrCertif { get; set; }

        /// <summary>
        /// DataType "date" makes XmlSerializer write only the date part, for example 2020-03-15,
        /// and drop any time of day.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtEmisCertif { get; set; }

        public bool ShouldSerializedtEmisCertif()
        {
            // The check compares against DateTime.MinValue, so a date of 0001-01-01 can never be
            // written; it is treated as unset.
            return this.dtEmisCertif != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtVencCertif { get; set; }

        public bool ShouldSerializedtVencCertif()
        {
            return this.dtVencCertif != System.DateTime.MinValue;
        }

        /// <summary>
        /// This string has no check: null is omitted and an empty string becomes an empty element.
        /// </summary>
        public string nrProtRenov { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtProtRenov { get; set; }

        public bool ShouldSerializedtProtRenov()
        {
            return this.dtProtRenov != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtDou { get; set; }

        public bool ShouldSerializedtDou()
        {
            return this.dtDou != System.DateTime.MinValue;
        }

        public string pagDou { get; set; }
    }

    /// <summary>
    /// A single-field block whose indSitPF follows the int.MinValue rule, so indSitPF is only
    /// written after a value has been assigned.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregadorInfoComplementaresSituacaoPF : ITInfoEmpregadorInfoComplementaresSituacaoPF
    {
        public int indSitPF { get; set; } = int.MinValue;

        public bool ShouldSerializeindSitPF()
        {
            return this.indSitPF != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregadorInfoComplementaresSituacaoPJ : ITInfoEmpregadorInfoComplementaresSituacaoPJ
    {
        public int indSitPJ { get; set; } = int.MinValue;

        public bool ShouldSerializeindSitPJ()
        {
            return this.indSitPJ != int.MinValue;
        }
    }

    /// <summary>
    /// indAcordoIsenMulta follows the same int.MinValue rule. The parent writes this block only
    /// when TemConteudo passes for it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregadorInfoOrgInternacional : ITInfoEmpregadorInfoOrgInternacional
    {
        public int indAcordoIsenMulta { get; set; } = int.MinValue;

        public bool ShouldSerializeindAcordoIsenMulta()
        {
            return this.indAcordoIsenMulta != int.MinValue;
        }
    }

    /// <summary>
    /// The event element. Its three children are created in the constructor and each is written
    /// only when TemConteudo passes. Id is written as an XML attribute rather than a child element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class eSocialEvtInfoEmpregador : IeSocialEvtInfoEmpregador
    {
        public TIdeCadastro ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// DataType "ID" types the attribute as xs:ID. There is no ShouldSerialize method, so a
        /// null Id leaves the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtInfoEmpregadorInfoEmpregador infoEmpregador { get; set; }

        public bool ShouldSerializeinfoEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEmpregador);
        }

        public eSocialEvtInfoEmpregador()
        {
            this.ideEvento = new TIdeCadastro();
            this.ideEmpregador = new TEmpregador();
            this.infoEmpregador = new eSocialEvtInfoEmpregadorInfoEmpregador();
        }
    }

    /// <summary>
    /// Holds the inclusao, alteracao and exclusao operations. Each ShouldSerialize method checks
    /// only its own child, so this class does not stop more than one of them from being written.
    /// Which ones appear depends on what the caller fills and on TemConteudo.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class eSocialEvtInfoEmpregadorInfoEmpregador : IeSocialEvtInfoEmpregadorInfoEmpregador
    {
        public eSocialEvtInfoEmpregadorInfoEmpregadorInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregadorExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregador()
        {
            this.inclusao = new eSocialEvtInfoEmpregadorInfoEmpregadorInclusao();
            this.alteracao = new eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao();
            this.exclusao = new eSocialEvtInfoEmpregadorInfoEmpregadorExclusao();
        }
    }

    /// <summary>
    /// The alteracao operation. Besides the same period and registration data as inclusao, it
    /// carries novaValidade, which is gated by TemConteudo like the other children.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao : IeSocialEvtInfoEmpregadorInfoEmpregadorAlteracao
    {
        public TIdePeriodo idePeriodo { get; set; }

        public bool ShouldSerializeidePeriodo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.idePeriodo);
        }

        public TInfoEmpregador infoCadastro { get; set; }

        public bool ShouldSerializeinfoCadastro()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCadastro);
        }

        public TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao()
        {
            this.idePeriodo = new TIdePeriodo();
            this.infoCadastro = new TInfoEmpregador();
            this.novaValidade = new TPeriodoValidade();
        }
    }

    /// <summary>
    /// The exclusao operation carries only the period, so no registration data goes with a removal.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class eSocialEvtInfoEmpregadorInfoEmpregadorExclusao : IeSocialEvtInfoEmpregadorInfoEmpregadorExclusao
    {
        public TIdePeriodo idePeriodo { get; set; }

        public bool ShouldSerializeidePeriodo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.idePeriodo);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregadorExclusao()
        {
            this.idePeriodo = new TIdePeriodo();
        }
    }

    /// <summary>
    /// The inclusao operation: the period plus the full registration block. Both children are
    /// created up front so callers can fill them directly.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class eSocialEvtInfoEmpregadorInfoEmpregadorInclusao : IeSocialEvtInfoEmpregadorInfoEmpregadorInclusao
    {
        public TIdePeriodo idePeriodo { get; set; }

        public bool ShouldSerializeidePeriodo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.idePeriodo);
        }

        public TInfoEmpregador infoCadastro { get; set; }

        public bool ShouldSerializeinfoCadastro()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCadastro);
        }

        public eSocialEvtInfoEmpregadorInfoEmpregadorInclusao()
        {
            this.idePeriodo = new TIdePeriodo();
            this.infoCadastro = new TInfoEmpregador();
        }
    }

    /// <summary>
    /// Contact block with no ShouldSerialize methods and no constructor. XmlSerializer leaves null
    /// strings out and writes empty strings as empty elements.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    public class TInfoEmpregadorContato : ITInfoEmpregadorContato
    {
        public string nmCtt { get; set; }

        public string cpfCtt { get; set; }

        public string foneFixo { get; set; }

        public string foneCel { get; set; }

        public string email { get; set; }
    }

    /// <summary>
    /// XmlRoot names the root element eSocial in the evtInfoEmpregador namespace, so a serialized
    /// S1000 starts with an eSocial element rather than one named after the class.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00", IsNullable = false)]
    public class S1000 : EventoBase, IeSocial, IEventoEsocial, IS1000
    {
        public eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }

        /// <summary>
        /// Building S1000 builds the whole tree through the nested constructors. A new instance can
        /// therefore be filled by path, for example
        /// evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro.classTrib, without creating
        /// anything first.
        /// </summary>
        public S1000()
        {
            this.evtInfoEmpregador = new eSocialEvtInfoEmpregador();
        }
    }
}
