// Layout ver02_05_00 of event S1035: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1035
{
    /// <summary>
    /// Maps the evtTabCarreira event onto objects for XmlSerializer. The S1035 root holds
    /// eSocialEvtTabCarreira, whose infoCarreira splits into inclusao, alteracao and exclusao;
    /// these are built from TIdeCarreira, TDadosCarreira and the shared Comuns types. Classes with
    /// object children create them in their constructors. Below the root, matching ShouldSerialize
    /// methods pass each child to Util.SerializacaoHelper.TemConteudo to decide whether its element
    /// is written. The int sitCarr and the date dtLeiCarr use int.MinValue and DateTime.MinValue to
    /// mean "not supplied".
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class TDadosCarreira : ITDadosCarreira
    {
        /// <summary>
        /// dscCarreira and leiCarr are plain strings: null leaves the element out, and an empty
        /// string writes an empty element.
        /// </summary>
        public string dscCarreira { get; set; }

        public string leiCarr { get; set; }

        /// <summary>
        /// dtLeiCarr is serialized as xs:date, so only the date part of the DateTime reaches the
        /// XML.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtLeiCarr { get; set; }

        /// <summary>
        /// default(DateTime) equals DateTime.MinValue, so an unassigned dtLeiCarr returns false
        /// here and no element is written. After deserialization, a missing element leaves that
        /// same value.
        /// </summary>
        public bool ShouldSerializedtLeiCarr()
        {
            return this.dtLeiCarr != System.DateTime.MinValue;
        }

        /// <summary>
        /// sitCarr starts at int.MinValue so that, when unset, ShouldSerializesitCarr skips it. Any
        /// other value, 0 included, is written; for example, sitCarr = 1 produces a sitCarr element
        /// containing 1.
        /// </summary>
        public int sitCarr { get; set; } = int.MinValue;

        public bool ShouldSerializesitCarr()
        {
            return this.sitCarr != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class TIdeCarreira : ITIdeCarreira
    {
        public string codCarreira { get; set; }

        /// <summary>
        /// This pattern is checked only when DataAnnotations validation runs, never by
        /// XmlSerializer. The entire string must be four digits, a hyphen and two digits, in
        /// YYYY-MM form; null or empty is accepted.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// fimValid uses the same pattern. Null passes validation and is not serialized, so leaving
        /// fimValid unset simply leaves it out.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class eSocialEvtTabCarreira : IeSocialEvtTabCarreira
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }

        /// <summary>
        /// ideEvento is always constructed, so this TemConteudo call is the only gate on whether
        /// the element appears.
        /// </summary>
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
        /// Id is written as an attribute on evtTabCarreira rather than as a child element. With no
        /// ShouldSerialize method, only null suppresses it.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabCarreiraInfoCarreira infoCarreira { get; set; }

        public bool ShouldSerializeinfoCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCarreira);
        }

        /// <summary>
        /// Constructing all three children lets code fill the event tree at once; none of them is
        /// null unless a caller assigns null.
        /// </summary>
        public eSocialEvtTabCarreira()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoCarreira = new eSocialEvtTabCarreiraInfoCarreira();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class eSocialEvtTabCarreiraInfoCarreira : IeSocialEvtTabCarreiraInfoCarreira
    {
        /// <summary>
        /// inclusao, alteracao and exclusao are all created by the constructor, so whichever of
        /// them are written is decided by TemConteudo alone.
        /// </summary>
        public eSocialEvtTabCarreiraInfoCarreiraInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabCarreiraInfoCarreiraAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabCarreiraInfoCarreiraExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabCarreiraInfoCarreira()
        {
            this.inclusao = new eSocialEvtTabCarreiraInfoCarreiraInclusao();
            this.alteracao = new eSocialEvtTabCarreiraInfoCarreiraAlteracao();
            this.exclusao = new eSocialEvtTabCarreiraInfoCarreiraExclusao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class eSocialEvtTabCarreiraInfoCarreiraAlteracao : IeSocialEvtTabCarreiraInfoCarreiraAlteracao
    {
        /// <summary>
        /// Alteracao adds novaValidade from the shared Comuns types to the ideCarreira and
        /// dadosCarreira parts that inclusao also uses.
        /// </summary>
        public TIdeCarreira ideCarreira { get; set; }

        public bool ShouldSerializeideCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCarreira);
        }

        public TDadosCarreira dadosCarreira { get; set; }

        public bool ShouldSerializedadosCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosCarreira);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabCarreiraInfoCarreiraAlteracao()
        {
            this.ideCarreira = new TIdeCarreira();
            this.dadosCarreira = new TDadosCarreira();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class eSocialEvtTabCarreiraInfoCarreiraExclusao : IeSocialEvtTabCarreiraInfoCarreiraExclusao
    {
        /// <summary>
        /// Exclusao carries only ideCarreira, so no dadosCarreira element can appear under it.
        /// </summary>
        public TIdeCarreira ideCarreira { get; set; }

        public bool ShouldSerializeideCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCarreira);
        }

        public eSocialEvtTabCarreiraInfoCarreiraExclusao()
        {
            this.ideCarreira = new TIdeCarreira();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    public class eSocialEvtTabCarreiraInfoCarreiraInclusao : IeSocialEvtTabCarreiraInfoCarreiraInclusao
    {
        public TIdeCarreira ideCarreira { get; set; }

        public bool ShouldSerializeideCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCarreira);
        }

        public TDadosCarreira dadosCarreira { get; set; }

        public bool ShouldSerializedadosCarreira()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosCarreira);
        }

        public eSocialEvtTabCarreiraInfoCarreiraInclusao()
        {
            this.ideCarreira = new TIdeCarreira();
            this.dadosCarreira = new TDadosCarreira();
        }
    }

    /// <summary>
    /// XmlRoot names the root element eSocial in the evtTabCarreira namespace, so serializing an
    /// S1035 produces that element with evtTabCarreira as its child.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCarreira/v02_05_00", IsNullable = false)]
    public class S1035 : EventoBase, IeSocial, IEventoEsocial, IS1035
    {
        /// <summary>
        /// There is no ShouldSerialize method here: evtTabCarreira is written whenever it is
        /// non-null, which the constructor guarantees unless a caller changes it.
        /// </summary>
        public eSocialEvtTabCarreira evtTabCarreira { get; set; }

        public S1035()
        {
            this.evtTabCarreira = new eSocialEvtTabCarreira();
        }
    }
}
