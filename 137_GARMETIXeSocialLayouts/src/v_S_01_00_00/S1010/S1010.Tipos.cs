// Layout v_S_01_00_00 of event S1010: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    /// <summary>
    /// Element content for dadosRubrica, used by both the inclusao and alteracao branches below.
    /// XmlSerializer writes its properties as child elements in the order they are declared, so
    /// reordering them reorders the XML.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class TDadosRubrica : ITDadosRubrica
    {
        /// <summary>
        /// StringLength is a data-annotation rule. It is checked only when a Validator runs, and
        /// XmlSerializer ignores it. A non-null value must hold 1 to 100 characters; null passes
        /// and leaves the element out.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(100, MinimumLength = 1)]
        public string dscRubr { get; set; }

        /// <summary>
        /// RegularExpressionAttribute must match the whole value, so "1234" passes while "123" and
        /// "12345" fail. A null or empty value is not checked by this attribute and passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}")]
        public string natRubr { get; set; }

        /// <summary>
        /// int.MinValue marks "not set". A new instance leaves tpRubr out of the XML, and any other
        /// value, 0 included, is written. As a result, int.MinValue itself can never be sent.
        /// </summary>
        public int tpRubr { get; set; } = int.MinValue;

        /// <summary>
        /// XmlSerializer calls ShouldSerialize plus the property name before writing that element,
        /// and skips the element on false. For example, new TDadosRubrica() gives tpRubr =
        /// int.MinValue, so this returns false and no tpRubr element appears; after tpRubr = 1 it
        /// returns true and tpRubr is written as 1.
        /// </summary>
        public bool ShouldSerializetpRubr()
        {
            return this.tpRubr != int.MinValue;
        }

        public string codIncCP { get; set; }

        public string codIncIRRF { get; set; }

        public string codIncFGTS { get; set; }

        public string codIncCPRP { get; set; }

        public string tetoRemun { get; set; }

        public string observacao { get; set; }

        /// <summary>
        /// XmlElement on a list writes each item as a repeated ideProcessoCP sibling with no
        /// wrapper element. An empty list writes nothing, and two items write two ideProcessoCP
        /// elements.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("ideProcessoCP")]
        public List<TDadosRubricaIdeProcessoCP> ideProcessoCP { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("ideProcessoIRRF")]
        public List<TDadosRubricaIdeProcessoIRRF> ideProcessoIRRF { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("ideProcessoFGTS")]
        public List<TDadosRubricaIdeProcessoFGTS> ideProcessoFGTS { get; set; }

        /// <summary>
        /// The lists start empty rather than null, so callers can Add to them at once. While they
        /// hold no items, none of the three process elements appear.
        /// </summary>
        public TDadosRubrica()
        {
            this.ideProcessoCP = new List<TDadosRubricaIdeProcessoCP>();
            this.ideProcessoIRRF = new List<TDadosRubricaIdeProcessoIRRF>();
            this.ideProcessoFGTS = new List<TDadosRubricaIdeProcessoFGTS>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class TDadosRubricaIdeProcessoCP : ITDadosRubricaIdeProcessoCP
    {
        /// <summary>
        /// tpProc uses the same int.MinValue sentinel as tpRubr: left at its default it is omitted,
        /// and once set it is written.
        /// </summary>
        public int tpProc { get; set; } = int.MinValue;

        public bool ShouldSerializetpProc()
        {
            return this.tpProc != int.MinValue;
        }

        public string nrProc { get; set; }

        /// <summary>
        /// extDecisao follows the same rule, so an ideProcessoCP item can be written with only its
        /// string fields.
        /// </summary>
        public int extDecisao { get; set; } = int.MinValue;

        public bool ShouldSerializeextDecisao()
        {
            return this.extDecisao != int.MinValue;
        }

        public string codSusp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class TDadosRubricaIdeProcessoFGTS : ITDadosRubricaIdeProcessoFGTS
    {
        public string nrProc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class TDadosRubricaIdeProcessoIRRF : ITDadosRubricaIdeProcessoIRRF
    {
        /// <summary>
        /// The IRRF and FGTS items have no numeric fields to filter. A null string is simply not
        /// written by XmlSerializer.
        /// </summary>
        public string nrProc { get; set; }

        public string codSusp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class TIdeRubrica : ITIdeRubrica
    {
        /// <summary>
        /// When validated, codRubr must hold 1 to 30 characters; ideTabRubr below allows 1 to 8.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        /// <summary>
        /// iniValid and fimValid are strings, not dates. The pattern wants four digits, a hyphen
        /// and two digits, seven characters in all. Nothing here checks that the last two digits
        /// form a month or that fimValid comes after iniValid.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// Content of the evtTabRubrica element under the root. AnonymousType = true keeps it from
    /// being emitted as a named schema type.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class eSocialEvtTabRubrica : IeSocialEvtTabRubrica
    {
        public TIdeCadastro ideEvento { get; set; }

        /// <summary>
        /// The constructor pre-creates ideEvento, so this check, not a null test, decides whether
        /// it is written. The element appears only when SerializacaoHelper.TemConteudo returns true
        /// for it.
        /// </summary>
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
        /// Id is written as an XML attribute of evtTabRubrica, not as a child element, so its place
        /// among the properties does not change element order. A null Id leaves the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabRubricaInfoRubrica infoRubrica { get; set; }

        public bool ShouldSerializeinfoRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoRubrica);
        }

        /// <summary>
        /// All three children are created up front, so a caller can fill nested fields without null
        /// checks. The ShouldSerialize methods then decide which of them reach the XML.
        /// </summary>
        public eSocialEvtTabRubrica()
        {
            this.ideEvento = new TIdeCadastro();
            this.ideEmpregador = new TEmpregador();
            this.infoRubrica = new eSocialEvtTabRubricaInfoRubrica();
        }
    }

    /// <summary>
    /// Holds the three operation branches side by side. Nothing in this class limits filling to one
    /// of them: each branch is written whenever TemConteudo accepts it, so filling two writes both.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class eSocialEvtTabRubricaInfoRubrica : IeSocialEvtTabRubricaInfoRubrica
    {
        public eSocialEvtTabRubricaInfoRubricaInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabRubricaInfoRubricaAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabRubricaInfoRubricaExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        /// <summary>
        /// A new instance therefore carries three pre-created branch objects, and only TemConteudo,
        /// never a null check, keeps an unused one out of the output.
        /// </summary>
        public eSocialEvtTabRubricaInfoRubrica()
        {
            this.inclusao = new eSocialEvtTabRubricaInfoRubricaInclusao();
            this.alteracao = new eSocialEvtTabRubricaInfoRubricaAlteracao();
            this.exclusao = new eSocialEvtTabRubricaInfoRubricaExclusao();
        }
    }

    /// <summary>
    /// The alteracao branch repeats the ideRubrica and dadosRubrica pair from inclusao and adds
    /// novaValidade after them.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class eSocialEvtTabRubricaInfoRubricaAlteracao : IeSocialEvtTabRubricaInfoRubricaAlteracao
    {
        public TIdeRubrica ideRubrica { get; set; }

        public bool ShouldSerializeideRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideRubrica);
        }

        public TDadosRubrica dadosRubrica { get; set; }

        public bool ShouldSerializedadosRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosRubrica);
        }

        /// <summary>
        /// TPeriodoValidade comes from the shared Comuns namespace. Like the other children, it is
        /// pre-created and written only when TemConteudo accepts it.
        /// </summary>
        public TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabRubricaInfoRubricaAlteracao()
        {
            this.ideRubrica = new TIdeRubrica();
            this.dadosRubrica = new TDadosRubrica();
            this.novaValidade = new TPeriodoValidade();
        }
    }

    /// <summary>
    /// exclusao carries only ideRubrica, so no dadosRubrica or novaValidade element can be written
    /// under it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class eSocialEvtTabRubricaInfoRubricaExclusao : IeSocialEvtTabRubricaInfoRubricaExclusao
    {
        public TIdeRubrica ideRubrica { get; set; }

        public bool ShouldSerializeideRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideRubrica);
        }

        public eSocialEvtTabRubricaInfoRubricaExclusao()
        {
            this.ideRubrica = new TIdeRubrica();
        }
    }

    /// <summary>
    /// inclusao writes ideRubrica and then dadosRubrica, each pre-created as its own instance
    /// separate from those in alteracao.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    public class eSocialEvtTabRubricaInfoRubricaInclusao : IeSocialEvtTabRubricaInfoRubricaInclusao
    {
        public TIdeRubrica ideRubrica { get; set; }

        public bool ShouldSerializeideRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideRubrica);
        }

        public TDadosRubrica dadosRubrica { get; set; }

        public bool ShouldSerializedadosRubrica()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosRubrica);
        }

        public eSocialEvtTabRubricaInfoRubricaInclusao()
        {
            this.ideRubrica = new TIdeRubrica();
            this.dadosRubrica = new TDadosRubrica();
        }
    }

    /// <summary>
    /// Root type: XmlRoot makes XmlSerializer write it as an eSocial element in the evtTabRubrica
    /// namespace.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabRubrica/v_S_01_00_00", IsNullable = false)]
    public class S1010 : EventoBase, IeSocial, IEventoEsocial, IS1010
    {
        /// <summary>
        /// The only element under the root. The constructor fills it, so a plain new S1010()
        /// already holds the whole evtTabRubrica tree down to the lists in TDadosRubrica.
        /// </summary>
        public eSocialEvtTabRubrica evtTabRubrica { get; set; }

        public S1010()
        {
            this.evtTabRubrica = new eSocialEvtTabRubrica();
        }
    }
}
