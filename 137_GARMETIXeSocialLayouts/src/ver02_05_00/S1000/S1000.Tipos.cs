// Layout ver02_05_00 of event S1000: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1000
{
    /// <summary>
    /// Period block shared by the inclusion, alteration and exclusion classes below. Each of those
    /// classes creates its own instance in its constructor.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TIdePeriodo : ITIdePeriodo
    {
        /// <summary>
        /// Expects year and month in the form 2021-05. Under DataAnnotations validation the match
        /// must span the whole value, so 2021-5 and 2021-05-01 both fail.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// A null fimValid passes the pattern check and produces no element at all.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// Employer registration data used by both inclusao and alteracao. Its int flags use
    /// int.MinValue to mean not set. Its child blocks are created in the constructor and filtered
    /// at write time through TemConteudo.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregador : ITInfoEmpregador
    {
        public string nmRazao { get; set; }

        public string classTrib { get; set; }

        public string natJurid { get; set; }

        /// <summary>
        /// Left untouched, indCoop stays -2147483648, ShouldSerializeindCoop returns false and no
        /// element is written. Set to 0, it returns true and &lt;indCoop&gt;0&lt;/indCoop&gt;
        /// appears.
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

        /// <summary>
        /// String members need no ShouldSerialize method: XmlSerializer already omits them while
        /// null, but writes an empty element for an empty string.
        /// </summary>
        public string indEntEd { get; set; }

        public string indEtt { get; set; }

        public string nrRegEtt { get; set; }

        /// <summary>
        /// dadosIsencao, contato, infoOP, infoOrgInternacional and infoComplementares follow one
        /// pattern: an object made in the constructor plus a ShouldSerialize method that asks
        /// TemConteudo whether to write it.
        /// </summary>
        public TInfoEmpregadorDadosIsencao dadosIsencao { get; set; }

        public bool ShouldSerializedadosIsencao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosIsencao);
        }

        public TInfoEmpregadorContato contato { get; set; }

        public bool ShouldSerializecontato()
        {
            return Util.SerializacaoHelper.TemConteudo(this.contato);
        }

        public TInfoEmpregadorInfoOP infoOP { get; set; }

        public bool ShouldSerializeinfoOP()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoOP);
        }

        public TInfoEmpregadorInfoOrgInternacional infoOrgInternacional { get; set; }

        public bool ShouldSerializeinfoOrgInternacional()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoOrgInternacional);
        }

        /// <summary>
        /// XmlElement on the list writes one softwareHouse element per item directly inside this
        /// parent, with no wrapping element. An empty list therefore writes nothing.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("softwareHouse")]
        public System.Collections.Generic.List<TInfoEmpregadorSoftwareHouse> softwareHouse { get; set; }

        public TInfoEmpregadorInfoComplementares infoComplementares { get; set; }

        public bool ShouldSerializeinfoComplementares()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoComplementares);
        }

        /// <summary>
        /// Every child block is allocated here, so code that sets, say, contato.email never meets a
        /// null. Because these blocks are never null, each ShouldSerialize method above relies on
        /// TemConteudo rather than a null check to drop blocks that were never filled.
        /// </summary>
        public TInfoEmpregador()
        {
            this.dadosIsencao = new TInfoEmpregadorDadosIsencao();
            this.contato = new TInfoEmpregadorContato();
            this.infoOP = new TInfoEmpregadorInfoOP();
            this.infoOrgInternacional = new TInfoEmpregadorInfoOrgInternacional();
            // The list starts empty rather than null, so Add can be called at once, and nothing is
            // written until an item is added.
            this.softwareHouse = new System.Collections.Generic.List<TInfoEmpregadorSoftwareHouse>();
            this.infoComplementares = new TInfoEmpregadorInfoComplementares();
        }
    }

    /// <summary>
    /// Contact block made only of strings, so each member is written only when it is non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorContato : ITInfoEmpregadorContato
    {
        public string nmCtt { get; set; }

        public string cpfCtt { get; set; }

        public string foneFixo { get; set; }

        public string foneCel { get; set; }

        public string email { get; set; }
    }

    /// <summary>
    /// Exemption data whose four dates each have their own ShouldSerialize method, so any subset of
    /// them can be left out independently.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorDadosIsencao : ITInfoEmpregadorDadosIsencao
    {
        public string ideMinLei { get; set; }

        public string nrCertif { get; set; }

        /// <summary>
        /// DataType date writes yyyy-MM-dd only. An unassigned date equals DateTime.MinValue, so
        /// ShouldSerializedtEmisCertif returns false for it.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtEmisCertif { get; set; }

        public bool ShouldSerializedtEmisCertif()
        {
            return this.dtEmisCertif != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtVencCertif { get; set; }

        public bool ShouldSerializedtVencCertif()
        {
            return this.dtVencCertif != System.DateTime.MinValue;
        }

        public string nrProtRenov { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtProtRenov { get; set; }

        public bool ShouldSerializedtProtRenov()
        {
            return this.dtProtRenov != System.DateTime.MinValue;
        }

        /// <summary>
        /// Same rule as the other dates: dtDou stays out of the XML until it holds a date other
        /// than 0001-01-01.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtDou { get; set; }

        public bool ShouldSerializedtDou()
        {
            return this.dtDou != System.DateTime.MinValue;
        }

        public string pagDou { get; set; }
    }

    /// <summary>
    /// Holds the two situation blocks side by side. Both exist after construction, and each is
    /// written only when TemConteudo reports content in it, so which of them appears rests on that
    /// check.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoComplementares : ITInfoEmpregadorInfoComplementares
    {
        public TInfoEmpregadorInfoComplementaresSituacaoPJ situacaoPJ { get; set; }

        public bool ShouldSerializesituacaoPJ()
        {
            return Util.SerializacaoHelper.TemConteudo(this.situacaoPJ);
        }

        public TInfoEmpregadorInfoComplementaresSituacaoPF situacaoPF { get; set; }

        public bool ShouldSerializesituacaoPF()
        {
            return Util.SerializacaoHelper.TemConteudo(this.situacaoPF);
        }

        public TInfoEmpregadorInfoComplementares()
        {
            this.situacaoPJ = new TInfoEmpregadorInfoComplementaresSituacaoPJ();
            this.situacaoPF = new TInfoEmpregadorInfoComplementaresSituacaoPF();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoComplementaresSituacaoPF : ITInfoEmpregadorInfoComplementaresSituacaoPF
    {
        /// <summary>
        /// Stays int.MinValue until assigned. 0 and every other int are treated as real values and
        /// written.
        /// </summary>
        public int indSitPF { get; set; } = int.MinValue;

        public bool ShouldSerializeindSitPF()
        {
            return this.indSitPF != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoComplementaresSituacaoPJ : ITInfoEmpregadorInfoComplementaresSituacaoPJ
    {
        public int indSitPJ { get; set; } = int.MinValue;

        public bool ShouldSerializeindSitPJ()
        {
            return this.indSitPJ != int.MinValue;
        }
    }

    /// <summary>
    /// infoEFR and infoEnte are created in the constructor and filtered at write time. nrSiafi is
    /// written whenever it is non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoOP : ITInfoEmpregadorInfoOP
    {
        public string nrSiafi { get; set; }

        public TInfoEmpregadorInfoOPInfoEFR infoEFR { get; set; }

        public bool ShouldSerializeinfoEFR()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEFR);
        }

        public TInfoEmpregadorInfoOPInfoEnte infoEnte { get; set; }

        public bool ShouldSerializeinfoEnte()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEnte);
        }

        public TInfoEmpregadorInfoOP()
        {
            this.infoEFR = new TInfoEmpregadorInfoOPInfoEFR();
            this.infoEnte = new TInfoEmpregadorInfoOPInfoEnte();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoOPInfoEFR : ITInfoEmpregadorInfoOPInfoEFR
    {
        /// <summary>
        /// Both members are plain strings with no pattern attribute, so no format check applies to
        /// them here.
        /// </summary>
        public string ideEFR { get; set; }

        public string cnpjEFR { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoOPInfoEnte : ITInfoEmpregadorInfoOPInfoEnte
    {
        public string nmEnte { get; set; }

        public string uf { get; set; }

        /// <summary>
        /// Requires exactly seven digits under DataAnnotations validation: 1234567 passes and
        /// 123456 fails.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{7}")]
        public string codMunic { get; set; }

        public string indRPPS { get; set; }

        /// <summary>
        /// subteto uses int.MinValue as its absent marker, like the flags of TInfoEmpregador.
        /// </summary>
        public int subteto { get; set; } = int.MinValue;

        public bool ShouldSerializesubteto()
        {
            return this.subteto != int.MinValue;
        }

        /// <summary>
        /// decimal.MinValue is the marker here, so 0m is a real amount and is written as
        /// &lt;vrSubteto&gt;0&lt;/vrSubteto&gt;, while an untouched value is skipped.
        /// </summary>
        public decimal vrSubteto { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrSubteto()
        {
            return this.vrSubteto != decimal.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorInfoOrgInternacional : ITInfoEmpregadorInfoOrgInternacional
    {
        public int indAcordoIsenMulta { get; set; } = int.MinValue;

        public bool ShouldSerializeindAcordoIsenMulta()
        {
            return this.indAcordoIsenMulta != int.MinValue;
        }
    }

    /// <summary>
    /// One item of TInfoEmpregador.softwareHouse. Each instance becomes its own repeated
    /// softwareHouse element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class TInfoEmpregadorSoftwareHouse : ITInfoEmpregadorSoftwareHouse
    {
        public string cnpjSoftHouse { get; set; }

        public string nmRazao { get; set; }

        public string nmCont { get; set; }

        public string telefone { get; set; }

        public string email { get; set; }
    }

    /// <summary>
    /// Event element under the root. ideEvento and ideEmpregador come from the shared Comuns types,
    /// Id is an attribute, and infoEmpregador carries the operation. All three child objects are
    /// created in the constructor.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    public class eSocialEvtInfoEmpregador : IeSocialEvtInfoEmpregador
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// XmlAttribute places Id on the event element itself instead of as a child element, and
        /// DataType ID declares it as an xs:ID value.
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
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoEmpregador = new eSocialEvtInfoEmpregadorInfoEmpregador();
        }
    }

    /// <summary>
    /// Wrapper for the three operations. All three are allocated at construction, so the output
    /// depends on which of them TemConteudo finds filled, not on which are null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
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
    /// Alteration carries the same idePeriodo and infoCadastro as inclusion, plus novaValidade, a
    /// TPeriodoValidade from the shared Comuns types.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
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

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        /// <summary>
        /// All three parts start allocated, and novaValidade in particular stays out of the XML
        /// unless TemConteudo reports content in it.
        /// </summary>
        public eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao()
        {
            this.idePeriodo = new TIdePeriodo();
            this.infoCadastro = new TInfoEmpregador();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    /// <summary>
    /// Exclusion carries only the period block and no registration data.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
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
    /// Inclusion pairs a period with the full registration data, and both are allocated at
    /// construction.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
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
    /// Root of the ver02_05_00 S1000 document, named eSocial in the evtInfoEmpregador v02_05_00
    /// namespace. evtInfoEmpregador has no ShouldSerialize method, so it is written whenever it is
    /// non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00", IsNullable = false)]
    public class S1000 : EventoBase, IeSocial, IEventoEsocial, IS1000
    {
        public eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }

        public S1000()
        {
            this.evtInfoEmpregador = new eSocialEvtInfoEmpregador();
        }
    }
}
