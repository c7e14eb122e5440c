// Layout ver02_05_00 of event S1020: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1020
{
    /// <summary>
    /// Models event S1020 for XmlSerializer as a tree under the eSocial root: S1020 holds
    /// eSocialEvtTabLotacao with ideEvento, ideEmpregador, an Id attribute and infoLotacao, whose
    /// inclusao, alteracao and exclusao blocks are built from TIdeLotacao and TDadosLotacao, which
    /// in turn holds fpasLotacao and infoEmprParcial. Constructors create every child object and
    /// list at once, and each child is written only when its ShouldSerialize method returns true,
    /// complex ones through Util.SerializacaoHelper.TemConteudo and int ones by comparing against
    /// the int.MinValue marker. Unlike the flat element lists used elsewhere, the judicial process
    /// items sit inside a wrapper element that is left out when the list is empty.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class TDadosLotacao : ITDadosLotacao
    {
        /// <summary>
        /// The pattern is anchored, so tpLotacao must be exactly two digits: "01" passes, while "1"
        /// or "001" fail; null passes, and none of this is checked when XmlSerializer writes the
        /// value.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{2}")]
        public string tpLotacao { get; set; }

        /// <summary>
        /// Defaults to int.MinValue, which ShouldSerializetpInsc treats as not set and leaves out;
        /// 0 or any other value is written.
        /// </summary>
        public int tpInsc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != int.MinValue;
        }

        public string nrInsc { get; set; }

        /// <summary>
        /// fpasLotacao and infoEmprParcial are always created by the constructor, so whether they
        /// reach the XML depends on TemConteudo, not on null.
        /// </summary>
        public TDadosLotacaoFpasLotacao fpasLotacao { get; set; }

        public bool ShouldSerializefpasLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.fpasLotacao);
        }

        public TDadosLotacaoInfoEmprParcial infoEmprParcial { get; set; }

        public bool ShouldSerializeinfoEmprParcial()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEmprParcial);
        }

        public TDadosLotacao()
        {
            this.fpasLotacao = new TDadosLotacaoFpasLotacao();
            this.infoEmprParcial = new TDadosLotacaoInfoEmprParcial();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class TDadosLotacaoFpasLotacao : ITDadosLotacaoFpasLotacao
    {
        /// <summary>
        /// fpas must be exactly three digits and codTercs exactly four, for example "0000";
        /// codTercsSusp has no pattern attribute and is written as given.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string fpas { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}")]
        public string codTercs { get; set; }

        public string codTercsSusp { get; set; }

        /// <summary>
        /// XmlArray and XmlArrayItem write one infoProcJudTerceiros wrapper with a procJudTerceiro
        /// element for each item, unlike the XmlElement lists, which repeat items without a
        /// wrapper.
        /// </summary>
        [System.Xml.Serialization.XmlArrayAttribute("infoProcJudTerceiros")]
        [System.Xml.Serialization.XmlArrayItemAttribute("procJudTerceiro")]
        public List<TDadosLotacaoFpasLotacaoProcJudTerceiro> infoProcJudTerceiros { get; set; }

        /// <summary>
        /// Without this check, the list created by the constructor would always produce an empty
        /// infoProcJudTerceiros wrapper; returning false for null or a count of 0 leaves the
        /// wrapper out entirely.
        /// </summary>
        public bool ShouldSerializeinfoProcJudTerceiros()
        {
            return this.infoProcJudTerceiros != null && this.infoProcJudTerceiros.Count > 0;
        }

        /// <summary>
        /// The list starts empty so items can be added at once, and its empty state is exactly what
        /// ShouldSerializeinfoProcJudTerceiros turns into an absent element.
        /// </summary>
        public TDadosLotacaoFpasLotacao()
        {
            this.infoProcJudTerceiros = new List<TDadosLotacaoFpasLotacaoProcJudTerceiro>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class TDadosLotacaoFpasLotacaoProcJudTerceiro : ITDadosLotacaoFpasLotacaoProcJudTerceiro
    {
        /// <summary>
        /// All three strings have no ShouldSerialize method, so a null value is left out of
        /// procJudTerceiro and an empty string becomes an empty element.
        /// </summary>
        public string codTerc { get; set; }

        public string nrProcJud { get; set; }

        public string codSusp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class TDadosLotacaoInfoEmprParcial : ITDadosLotacaoInfoEmprParcial
    {
        /// <summary>
        /// tpInscContrat and tpInscProp each default to the int.MinValue marker and are written
        /// only once set; their number strings have no such guard and are left out only when null.
        /// </summary>
        public int tpInscContrat { get; set; } = int.MinValue;

        public bool ShouldSerializetpInscContrat()
        {
            return this.tpInscContrat != int.MinValue;
        }

        public string nrInscContrat { get; set; }

        public int tpInscProp { get; set; } = int.MinValue;

        public bool ShouldSerializetpInscProp()
        {
            return this.tpInscProp != int.MinValue;
        }

        public string nrInscProp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class TIdeLotacao : ITIdeLotacao
    {
        /// <summary>
        /// codLotacao allows 1 to 30 characters under a validator; null passes this attribute.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        /// <summary>
        /// Both validity fields take four digits, a hyphen and two digits, matched against the
        /// whole string, so extra characters or a one-digit month fail while null passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// Same layout as the S1010 event element: two Comuns children, the Id attribute and
    /// infoLotacao, all created by the constructor and each written only when TemConteudo allows.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class eSocialEvtTabLotacao : IeSocialEvtTabLotacao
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
        /// Serialized as the Id attribute of the event element; a null Id leaves the attribute out,
        /// and where it sits among the properties does not affect element order.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabLotacaoInfoLotacao infoLotacao { get; set; }

        public bool ShouldSerializeinfoLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoLotacao);
        }

        /// <summary>
        /// With every branch built here, callers set values along any path without null checks, and
        /// the empty branches are left out by the ShouldSerialize methods.
        /// </summary>
        public eSocialEvtTabLotacao()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoLotacao = new eSocialEvtTabLotacaoInfoLotacao();
        }
    }

    /// <summary>
    /// Each of the three blocks is checked on its own, so the XML holds whichever ones the caller
    /// filled, written in the order inclusao, alteracao, exclusao.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class eSocialEvtTabLotacaoInfoLotacao : IeSocialEvtTabLotacaoInfoLotacao
    {
        public eSocialEvtTabLotacaoInfoLotacaoInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabLotacaoInfoLotacaoAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabLotacaoInfoLotacaoExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabLotacaoInfoLotacao()
        {
            this.inclusao = new eSocialEvtTabLotacaoInfoLotacaoInclusao();
            this.alteracao = new eSocialEvtTabLotacaoInfoLotacaoAlteracao();
            this.exclusao = new eSocialEvtTabLotacaoInfoLotacaoExclusao();
        }
    }

    /// <summary>
    /// Extends the inclusao shape with novaValidade, the shared TPeriodoValidade, written after
    /// dadosLotacao.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class eSocialEvtTabLotacaoInfoLotacaoAlteracao : IeSocialEvtTabLotacaoInfoLotacaoAlteracao
    {
        public TIdeLotacao ideLotacao { get; set; }

        public bool ShouldSerializeideLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideLotacao);
        }

        public TDadosLotacao dadosLotacao { get; set; }

        public bool ShouldSerializedadosLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosLotacao);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabLotacaoInfoLotacaoAlteracao()
        {
            this.ideLotacao = new TIdeLotacao();
            this.dadosLotacao = new TDadosLotacao();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    /// <summary>
    /// Holds only the TIdeLotacao identification and no TDadosLotacao.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class eSocialEvtTabLotacaoInfoLotacaoExclusao : IeSocialEvtTabLotacaoInfoLotacaoExclusao
    {
        public TIdeLotacao ideLotacao { get; set; }

        public bool ShouldSerializeideLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideLotacao);
        }

        public eSocialEvtTabLotacaoInfoLotacaoExclusao()
        {
            this.ideLotacao = new TIdeLotacao();
        }
    }

    /// <summary>
    /// ideLotacao is declared before dadosLotacao because the property order sets the element order
    /// in the output.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    public class eSocialEvtTabLotacaoInfoLotacaoInclusao : IeSocialEvtTabLotacaoInfoLotacaoInclusao
    {
        public TIdeLotacao ideLotacao { get; set; }

        public bool ShouldSerializeideLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideLotacao);
        }

        public TDadosLotacao dadosLotacao { get; set; }

        public bool ShouldSerializedadosLotacao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosLotacao);
        }

        public eSocialEvtTabLotacaoInfoLotacaoInclusao()
        {
            this.ideLotacao = new TIdeLotacao();
            this.dadosLotacao = new TDadosLotacao();
        }
    }

    /// <summary>
    /// XmlRoot names the document element eSocial in the evtTabLotacao namespace, so serializing an
    /// S1020 writes eSocial with evtTabLotacao inside it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00", IsNullable = false)]
    public class S1020 : EventoBase, IeSocial, IEventoEsocial, IS1020
    {
        public eSocialEvtTabLotacao evtTabLotacao { get; set; }

        /// <summary>
        /// Creating evtTabLotacao here builds the full empty tree through the nested constructors,
        /// down to the empty procJudTerceiro list in fpasLotacao.
        /// </summary>
        public S1020()
        {
            this.evtTabLotacao = new eSocialEvtTabLotacao();
        }
    }
}
