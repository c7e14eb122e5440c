// Layout v_S_01_00_00 of event S2231: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231
{
    /// <summary>
    /// Models the S2231 event (evtCessao) as an object tree for XmlSerializer. S2231 is the eSocial
    /// root and holds evtCessao, whose infoCessao carries a start group or an end group of the
    /// assignment. Constructors create every child up front, and ShouldSerialize methods decide
    /// what is written: a group needs content per Util.SerializacaoHelper.TemConteudo, and a date
    /// must differ from DateTime.MinValue. In infoCessao the Tipo property, which is never
    /// serialized, also decides which one of iniCessao and fimCessao may appear. Tipo must
    /// therefore be set to the wanted kind before serializing.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    public class eSocialEvtCessao : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IeSocialEvtCessao
    {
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

        public eSocialEvtCessaoIdeVinculo ideVinculo { get; set; }

        public bool ShouldSerializeideVinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideVinculo);
        }

        public eSocialEvtCessaoInfoCessao infoCessao { get; set; }

        public bool ShouldSerializeinfoCessao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCessao);
        }

        /// <summary>
        /// As an XML attribute of type ID, Id is written on the evtCessao start tag whatever its
        /// position among the elements.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        /// <summary>
        /// With these groups created here, callers reach infoCessao.iniCessao or
        /// infoCessao.fimCessao straight after new S2231().
        /// </summary>
        public eSocialEvtCessao()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideVinculo = new eSocialEvtCessaoIdeVinculo();
            this.infoCessao = new eSocialEvtCessaoInfoCessao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    public class eSocialEvtCessaoIdeVinculo : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IeSocialEvtCessaoIdeVinculo
    {
        /// <summary>
        /// Must be exactly eleven digits when validated with DataAnnotations. XmlSerializer writes
        /// whatever string is present.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string matricula { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    public class eSocialEvtCessaoInfoCessao : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IeSocialEvtCessaoInfoCessao
    {
        public eSocialEvtCessaoInfoCessaoIniCessao iniCessao { get; set; }

        /// <summary>
        /// Both conditions must hold. With Tipo set to InicioCessao and iniCessao filled, the group
        /// is written; the same filled group under TerminoCessao is dropped without error. Tipo
        /// carries XmlIgnore, so reading XML back does not restore it and it has to be set again
        /// before re-serializing.
        /// </summary>
        public bool ShouldSerializeiniCessao()
        {
            return this.Tipo == TipoEventoCessao.InicioCessao && Util.SerializacaoHelper.TemConteudo(this.iniCessao);
        }

        public eSocialEvtCessaoInfoCessaoFimCessao fimCessao { get; set; }

        /// <summary>
        /// This mirrors iniCessao: the end group is written only under TerminoCessao, so filling
        /// both groups still yields at most one of them.
        /// </summary>
        public bool ShouldSerializefimCessao()
        {
            return this.Tipo == TipoEventoCessao.TerminoCessao && Util.SerializacaoHelper.TemConteudo(this.fimCessao);
        }

        /// <summary>
        /// Which of the two groups the event carries: the start or the end of the assignment.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public TipoEventoCessao Tipo { get; set; }

        /// <summary>
        /// Both groups exist from the start, so Tipo, not null, decides which one reaches the XML.
        /// </summary>
        public eSocialEvtCessaoInfoCessao()
        {
            this.iniCessao = new eSocialEvtCessaoInfoCessaoIniCessao();
            this.fimCessao = new eSocialEvtCessaoInfoCessaoFimCessao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    public class eSocialEvtCessaoInfoCessaoFimCessao : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IeSocialEvtCessaoInfoCessaoFimCessao
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTermCessao { get; set; }

        public bool ShouldSerializedtTermCessao()
        {
            // An unassigned dtTermCessao stays at DateTime.MinValue, and no element is written for
            // it.
            return this.dtTermCessao != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    public class eSocialEvtCessaoInfoCessaoIniCessao : GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IeSocialEvtCessaoInfoCessaoIniCessao
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniCessao { get; set; }

        public bool ShouldSerializedtIniCessao()
        {
            return this.dtIniCessao != System.DateTime.MinValue;
        }

        /// <summary>
        /// cnpjCess and respRemun carry no format attributes. Each is written as given and left out
        /// while null.
        /// </summary>
        public string cnpjCess { get; set; }

        public string respRemun { get; set; }
    }

    /// <summary>
    /// XmlRoot names the document element eSocial in the evtCessao namespace. The single child
    /// evtCessao is created in the constructor.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00", IsNullable = false)]
    public class S2231 : EventoBase, IEventoEsocial, GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces.IS2231
    {
        public eSocialEvtCessao evtCessao { get; set; }

        public S2231()
        {
            this.evtCessao = new eSocialEvtCessao();
        }
    }
}
