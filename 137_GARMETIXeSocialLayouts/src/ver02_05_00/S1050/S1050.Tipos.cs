// Layout ver02_05_00 of event S1050: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1050
{
    /// <summary>
    /// Maps the evtTabHorTur event onto XmlSerializer classes. S1050 is the root, and
    /// eSocialEvtTabHorTur carries ideEvento, ideEmpregador, the Id attribute and
    /// infoHorContratual, which splits into inclusao, alteracao and exclusao built from
    /// TIdeHorContratual and TDadosHorContratual. Classes with object children create them in their
    /// constructors. Below the root, every single-object child is written only when
    /// Util.SerializacaoHelper.TemConteudo returns true for it, through a ShouldSerialize method,
    /// while TDadosHorContratual also holds a repeatable list of horarioIntervalo entries. All leaf
    /// values are strings and are written exactly as assigned, with no format check during
    /// serialization.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class TDadosHorContratual : ITDadosHorContratual
    {
        /// <summary>
        /// hrEntr, hrSaida, durJornada and perHorFlexivel are plain strings. XmlSerializer writes
        /// them as given, leaves them out when null and writes an empty element for an empty
        /// string.
        /// </summary>
        public string hrEntr { get; set; }

        public string hrSaida { get; set; }

        public string durJornada { get; set; }

        public string perHorFlexivel { get; set; }

        /// <summary>
        /// XmlElementAttribute on a List makes each item a horarioIntervalo element written
        /// directly inside this object's element, with no wrapping list element. An empty list
        /// writes nothing, and a list of two items produces two sibling horarioIntervalo elements.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("horarioIntervalo")]
        public List<TDadosHorContratualHorarioIntervalo> horarioIntervalo { get; set; }

        /// <summary>
        /// The list is created here so callers can Add intervals directly. No ShouldSerialize
        /// method is needed, because an empty list produces no elements.
        /// </summary>
        public TDadosHorContratual()
        {
            this.horarioIntervalo = new List<TDadosHorContratualHorarioIntervalo>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class TDadosHorContratualHorarioIntervalo : ITDadosHorContratualHorarioIntervalo
    {
        /// <summary>
        /// Each interval is four plain strings with no ShouldSerialize methods; any left null is
        /// simply not written.
        /// </summary>
        public string tpInterv { get; set; }

        public string durInterv { get; set; }

        public string iniInterv { get; set; }

        public string termInterv { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class TIdeHorContratual : ITIdeHorContratual
    {
        public string codHorContrat { get; set; }

        /// <summary>
        /// This pattern is enforced only by DataAnnotations validation, not by XmlSerializer. The
        /// full string must be four digits, a hyphen and two digits (YYYY-MM), and null or empty
        /// passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// fimValid uses the same pattern; a null value passes validation and is not serialized.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class eSocialEvtTabHorTur : IeSocialEvtTabHorTur
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            // ideEvento always exists after construction, so TemConteudo alone decides whether it
            // is written.
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// Id is an attribute of evtTabHorTur, not a child element, and only null leaves it out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabHorTurInfoHorContratual infoHorContratual { get; set; }

        public bool ShouldSerializeinfoHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoHorContratual);
        }

        /// <summary>
        /// Building all three children here means a new event never has them null, and a
        /// deserialized event whose XML lacks one keeps the empty instance.
        /// </summary>
        public eSocialEvtTabHorTur()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoHorContratual = new eSocialEvtTabHorTurInfoHorContratual();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class eSocialEvtTabHorTurInfoHorContratual : IeSocialEvtTabHorTurInfoHorContratual
    {
        /// <summary>
        /// inclusao, alteracao and exclusao are always constructed. The XML contains each one for
        /// which TemConteudo returns true, and this class does not restrict that to one.
        /// </summary>
        public eSocialEvtTabHorTurInfoHorContratualInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabHorTurInfoHorContratualAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabHorTurInfoHorContratualExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabHorTurInfoHorContratual()
        {
            this.inclusao = new eSocialEvtTabHorTurInfoHorContratualInclusao();
            this.alteracao = new eSocialEvtTabHorTurInfoHorContratualAlteracao();
            this.exclusao = new eSocialEvtTabHorTurInfoHorContratualExclusao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class eSocialEvtTabHorTurInfoHorContratualAlteracao : IeSocialEvtTabHorTurInfoHorContratualAlteracao
    {
        /// <summary>
        /// Alteracao holds ideHorContratual and dadosHorContratual, as inclusao does, plus
        /// novaValidade from the Comuns types, each gated by TemConteudo.
        /// </summary>
        public TIdeHorContratual ideHorContratual { get; set; }

        public bool ShouldSerializeideHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideHorContratual);
        }

        public TDadosHorContratual dadosHorContratual { get; set; }

        public bool ShouldSerializedadosHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosHorContratual);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabHorTurInfoHorContratualAlteracao()
        {
            this.ideHorContratual = new TIdeHorContratual();
            // The TDadosHorContratual constructor in turn creates an empty horarioIntervalo list,
            // so the whole alteracao tree is ready to fill.
            this.dadosHorContratual = new TDadosHorContratual();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class eSocialEvtTabHorTurInfoHorContratualExclusao : IeSocialEvtTabHorTurInfoHorContratualExclusao
    {
        /// <summary>
        /// Exclusao holds only ideHorContratual.
        /// </summary>
        public TIdeHorContratual ideHorContratual { get; set; }

        public bool ShouldSerializeideHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideHorContratual);
        }

        public eSocialEvtTabHorTurInfoHorContratualExclusao()
        {
            this.ideHorContratual = new TIdeHorContratual();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    public class eSocialEvtTabHorTurInfoHorContratualInclusao : IeSocialEvtTabHorTurInfoHorContratualInclusao
    {
        public TIdeHorContratual ideHorContratual { get; set; }

        public bool ShouldSerializeideHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideHorContratual);
        }

        public TDadosHorContratual dadosHorContratual { get; set; }

        public bool ShouldSerializedadosHorContratual()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosHorContratual);
        }

        public eSocialEvtTabHorTurInfoHorContratualInclusao()
        {
            this.ideHorContratual = new TIdeHorContratual();
            this.dadosHorContratual = new TDadosHorContratual();
        }
    }

    /// <summary>
    /// XmlRoot turns S1050 into an eSocial element in the evtTabHorTur namespace, with evtTabHorTur
    /// as its child.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabHorTur/v02_05_00", IsNullable = false)]
    public class S1050 : EventoBase, IeSocial, IEventoEsocial, IS1050
    {
        /// <summary>
        /// There is no ShouldSerialize method, so evtTabHorTur is written whenever it is non-null,
        /// and the constructor sets it.
        /// </summary>
        public eSocialEvtTabHorTur evtTabHorTur { get; set; }

        public S1050()
        {
            this.evtTabHorTur = new eSocialEvtTabHorTur();
        }
    }
}
