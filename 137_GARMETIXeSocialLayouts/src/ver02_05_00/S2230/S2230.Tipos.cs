// Layout ver02_05_00 of event S2230: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2230
{
    /// <summary>
    /// Body of the leave event. Its child elements are written in declaration order: ideEvento,
    /// ideEmpregador, ideVinculo, then infoAfastamento.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTemp : IeSocialEvtAfastTemp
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

        /// <summary>
        /// Unlike S2206, which uses the shared TIdeVinculoNisObrig, this event declares its own
        /// ideVinculo class with cpfTrab, nisTrab, matricula and codCateg.
        /// </summary>
        public eSocialEvtAfastTempIdeVinculo ideVinculo { get; set; }

        public bool ShouldSerializeideVinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideVinculo);
        }

        /// <summary>
        /// Id is declared between elements, but as an XML attribute it takes no part in element
        /// order, so infoAfastamento is still written directly after ideVinculo.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtAfastTempInfoAfastamento infoAfastamento { get; set; }

        public bool ShouldSerializeinfoAfastamento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoAfastamento);
        }

        /// <summary>
        /// All four child groups are created here, so nested fields can be assigned at once. Each
        /// group's ShouldSerialize method decides whether it is written.
        /// </summary>
        public eSocialEvtAfastTemp()
        {
            this.ideEvento = new TIdeEveTrab();
            this.ideEmpregador = new TEmpregador();
            this.ideVinculo = new eSocialEvtAfastTempIdeVinculo();
            this.infoAfastamento = new eSocialEvtAfastTempInfoAfastamento();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempIdeVinculo : IeSocialEvtAfastTempIdeVinculo
    {
        /// <summary>
        /// The pattern is matched against the whole string, so exactly eleven digits pass and
        /// punctuation such as dots or a dash fails. Null or empty passes, and only DataAnnotations
        /// validation checks it, not XmlSerializer.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }

        public string nisTrab { get; set; }

        /// <summary>
        /// Allows 1 to 30 characters when validation runs. A null value passes StringLength and is
        /// omitted by XmlSerializer.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string matricula { get; set; }

        /// <summary>
        /// Same whole-value three-digit rule as codCateg in S2206.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamento : IeSocialEvtAfastTempInfoAfastamento
    {
        public eSocialEvtAfastTempInfoAfastamentoIniAfastamento iniAfastamento { get; set; }

        public bool ShouldSerializeiniAfastamento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.iniAfastamento);
        }

        public eSocialEvtAfastTempInfoAfastamentoInfoRetif infoRetif { get; set; }

        public bool ShouldSerializeinfoRetif()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoRetif);
        }

        public eSocialEvtAfastTempInfoAfastamentoFimAfastamento fimAfastamento { get; set; }

        public bool ShouldSerializefimAfastamento()
        {
            return Util.SerializacaoHelper.TemConteudo(this.fimAfastamento);
        }

        /// <summary>
        /// Creates iniAfastamento, infoRetif and fimAfastamento together. Which of them reach the
        /// XML depends only on their TemConteudo checks.
        /// </summary>
        public eSocialEvtAfastTempInfoAfastamento()
        {
            this.iniAfastamento = new eSocialEvtAfastTempInfoAfastamentoIniAfastamento();
            this.infoRetif = new eSocialEvtAfastTempInfoAfastamentoInfoRetif();
            this.fimAfastamento = new eSocialEvtAfastTempInfoAfastamentoFimAfastamento();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoFimAfastamento : IeSocialEvtAfastTempInfoAfastamentoFimAfastamento
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtTermAfast { get; set; }

        /// <summary>
        /// DateTime.MinValue marks an unset date, so an unassigned dtTermAfast is left out rather
        /// than written as 0001-01-01.
        /// </summary>
        public bool ShouldSerializedtTermAfast()
        {
            return this.dtTermAfast != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoInfoRetif : IeSocialEvtAfastTempInfoAfastamentoInfoRetif
    {
        /// <summary>
        /// origRetif and tpProc start at -128, which marks them unset. Each is written only after a
        /// real value from -127 to 127 is assigned.
        /// </summary>
        public sbyte origRetif { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeorigRetif()
        {
            return this.origRetif != sbyte.MinValue;
        }

        public sbyte tpProc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpProc()
        {
            return this.tpProc != sbyte.MinValue;
        }

        /// <summary>
        /// nrProc is a plain string and is omitted only when null.
        /// </summary>
        public string nrProc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoIniAfastamento : IeSocialEvtAfastTempInfoAfastamentoIniAfastamento
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtIniAfast { get; set; }

        public bool ShouldSerializedtIniAfast()
        {
            return this.dtIniAfast != System.DateTime.MinValue;
        }

        /// <summary>
        /// Exactly two digits, e.g. 01. A single digit such as 1 fails validation, so leading zeros
        /// must be kept.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{2}")]
        public string codMotAfast { get; set; }

        /// <summary>
        /// infoMesmoMtv is a string here, not an sbyte, so it gets no -128 marker and is written as
        /// given unless null.
        /// </summary>
        public string infoMesmoMtv { get; set; }

        public sbyte tpAcidTransito { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpAcidTransito()
        {
            return this.tpAcidTransito != sbyte.MinValue;
        }

        public string observacao { get; set; }

        /// <summary>
        /// Each item becomes a separate infoAtestado element. The list starts empty, so nothing is
        /// written until items are added.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoAtestado")]
        public List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado> infoAtestado { get; set; }

        public eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao infoCessao { get; set; }

        public bool ShouldSerializeinfoCessao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCessao);
        }

        public eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind infoMandSind { get; set; }

        public bool ShouldSerializeinfoMandSind()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoMandSind);
        }

        public eSocialEvtAfastTempInfoAfastamentoIniAfastamento()
        {
            this.infoAtestado = new List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado>();
            this.infoCessao = new eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao();
            this.infoMandSind = new eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado : IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
    {
        public string codCID { get; set; }

        /// <summary>
        /// qtdDiasAfast is held as a string, so no numeric check happens here and the text is
        /// written exactly as assigned.
        /// </summary>
        public string qtdDiasAfast { get; set; }

        public eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente emitente { get; set; }

        public bool ShouldSerializeemitente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.emitente);
        }

        public eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado()
        {
            // Each attestation gets its own emitente object, so items added to infoAtestado never
            // share one.
            this.emitente = new eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente : IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
    {
        public string nmEmit { get; set; }

        /// <summary>
        /// Same -128 unset marker as the other sbyte fields.
        /// </summary>
        public sbyte ideOC { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeideOC()
        {
            return this.ideOC != sbyte.MinValue;
        }

        public string nrOc { get; set; }

        /// <summary>
        /// The enum has no unset value, and its default is the first member, AC. So its presence is
        /// tied to nrOc instead. With nrOc null, empty or whitespace, ufOC is omitted. With nrOc
        /// set but ufOC never assigned, AC is written.
        /// </summary>
        public eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitenteUfOC ufOC { get; set; }

        public bool ShouldSerializeufOC()
        {
            return !string.IsNullOrWhiteSpace(this.nrOc);
        }
    }

    /// <summary>
    /// Member names are written verbatim as the element text, e.g. SP serializes as SP. Declaration
    /// order sets the numeric values, starting at AC = 0.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public enum eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitenteUfOC
    {
        AC,
        AL,
        AP,
        AM,
        BA,
        CE,
        DF,
        ES,
        GO,
        MA,
        MT,
        MS,
        MG,
        PA,
        PB,
        PR,
        PE,
        PI,
        RJ,
        RN,
        RS,
        RO,
        RR,
        SC,
        SP,
        SE,
        TO,
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao : IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
    {
        public string cnpjCess { get; set; }

        /// <summary>
        /// infOnus starts at -128 and is omitted until assigned. cnpjCess above is omitted only
        /// when null.
        /// </summary>
        public sbyte infOnus { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeinfOnus()
        {
            return this.infOnus != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    public class eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind : IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
    {
        public string cnpjSind { get; set; }

        /// <summary>
        /// Same -128 unset marker for infOnusRemun.
        /// </summary>
        public sbyte infOnusRemun { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeinfOnusRemun()
        {
            return this.infOnusRemun != sbyte.MinValue;
        }
    }

    /// <summary>
    /// XmlRoot makes the document element eSocial in the evtAfastTemp namespace, with evtAfastTemp
    /// as a child element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v02_05_00", IsNullable = false)]
    public class S2230 : EventoBase, IeSocial, IEventoEsocial, IS2230
    {
        public eSocialEvtAfastTemp evtAfastTemp { get; set; }

        /// <summary>
        /// Creates the event body, so a new S2230 can be filled down to any depth without null
        /// checks.
        /// </summary>
        public S2230()
        {
            this.evtAfastTemp = new eSocialEvtAfastTemp();
        }
    }
}
