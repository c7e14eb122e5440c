// Layout ver02_05_00 of event S1030: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1030
{
    /// <summary>
    /// Maps the evtTabCargo event onto objects that XmlSerializer turns into an eSocial document.
    /// S1030 is the root and holds eSocialEvtTabCargo, whose infoCargo splits into inclusao,
    /// alteracao and exclusao; these are built from TideCargo, TDadosCargo and the shared Comuns
    /// types. Each class with object children creates them in its constructor. Below the root,
    /// every object child has a ShouldSerialize method that passes it to
    /// Util.SerializacaoHelper.TemConteudo, and that result decides whether the element is written.
    /// Optional int and DateTime values use int.MinValue and DateTime.MinValue to mean "not set",
    /// and those elements are left out.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class TDadosCargo : ITDadosCargo
    {
        /// <summary>
        /// Plain string elements need no ShouldSerialize method: XmlSerializer leaves out an
        /// element whose value is null, but an empty string still produces an empty element.
        /// </summary>
        public string nmCargo { get; set; }

        public string codCBO { get; set; }

        public TDadosCargoCargoPublico cargoPublico { get; set; }

        /// <summary>
        /// XmlSerializer looks for a method named ShouldSerialize plus the property name and skips
        /// the element when it returns false. Because the constructor always creates cargoPublico,
        /// this TemConteudo call, not a null test, decides whether cargoPublico is written.
        /// </summary>
        public bool ShouldSerializecargoPublico()
        {
            return Util.SerializacaoHelper.TemConteudo(this.cargoPublico);
        }

        /// <summary>
        /// Creating cargoPublico up front lets callers assign nested values without a null check.
        /// When XmlSerializer reads XML that lacks this element, the empty instance stays in place
        /// instead of null.
        /// </summary>
        public TDadosCargo()
        {
            this.cargoPublico = new TDadosCargoCargoPublico();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class TDadosCargoCargoPublico : ITDadosCargoCargoPublico
    {
        /// <summary>
        /// int.MinValue means "not set". If the value is left untouched, or set back to
        /// int.MinValue, ShouldSerializeacumCargo returns false and nothing is written, so
        /// int.MinValue itself can never be sent. acumCargo = 2 is written as 2. After reading XML
        /// without this element, the property still holds int.MinValue.
        /// </summary>
        public int acumCargo { get; set; } = int.MinValue;

        public bool ShouldSerializeacumCargo()
        {
            return this.acumCargo != int.MinValue;
        }

        /// <summary>
        /// contagemEsp uses the same int.MinValue rule, so 0 counts as a real value and is written.
        /// </summary>
        public int contagemEsp { get; set; } = int.MinValue;

        public bool ShouldSerializecontagemEsp()
        {
            return this.contagemEsp != int.MinValue;
        }

        public string dedicExcl { get; set; }

        public TDadosCargoCargoPublicoLeiCargo leiCargo { get; set; }

        /// <summary>
        /// leiCargo always exists after construction, so whether it appears rests only on
        /// TemConteudo returning true for it.
        /// </summary>
        public bool ShouldSerializeleiCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.leiCargo);
        }

        public TDadosCargoCargoPublico()
        {
            this.leiCargo = new TDadosCargoCargoPublicoLeiCargo();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class TDadosCargoCargoPublicoLeiCargo : ITDadosCargoCargoPublicoLeiCargo
    {
        public string nrLei { get; set; }

        /// <summary>
        /// DataType date makes XmlSerializer write only the calendar date, in xs:date form, and
        /// drop any time of day.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtLei { get; set; }

        /// <summary>
        /// The default of DateTime is DateTime.MinValue, so a dtLei that was never assigned fails
        /// this test and is left out. Reading XML without dtLei leaves that same default.
        /// </summary>
        public bool ShouldSerializedtLei()
        {
            return this.dtLei != System.DateTime.MinValue;
        }

        /// <summary>
        /// sitCargo follows the int.MinValue rule: only an assigned value other than int.MinValue
        /// is written.
        /// </summary>
        public int sitCargo { get; set; } = int.MinValue;

        public bool ShouldSerializesitCargo()
        {
            return this.sitCargo != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class TideCargo : ITideCargo
    {
        public string codCargo { get; set; }

        /// <summary>
        /// RegularExpressionAttribute acts only when DataAnnotations validation is run on the
        /// object; XmlSerializer ignores it. The whole value must be four digits, a hyphen and two
        /// digits (YYYY-MM form), and null or empty passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// fimValid uses the same pattern as iniValid. A null value passes validation and is not
        /// serialized, so fimValid can stay unset.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// AnonymousType = true gives this class no named XML schema type; XmlSerializer writes it
    /// inline as the evtTabCargo element under the root.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class eSocialEvtTabCargo : IeSocialEvtTabCargo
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
        /// Id is written as an attribute of evtTabCargo, not as a child element. It has no
        /// ShouldSerialize method, so only a null Id leaves the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabCargoInfoCargo infoCargo { get; set; }

        public bool ShouldSerializeinfoCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCargo);
        }

        /// <summary>
        /// All three children are created here, so each ShouldSerialize method, not a null check,
        /// decides what gets written.
        /// </summary>
        public eSocialEvtTabCargo()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoCargo = new eSocialEvtTabCargoInfoCargo();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class eSocialEvtTabCargoInfoCargo : IeSocialEvtTabCargoInfoCargo
    {
        /// <summary>
        /// All three branches exist after construction, so which of inclusao, alteracao and
        /// exclusao reach the XML depends only on what TemConteudo returns for each; nothing in
        /// this class limits the output to one branch.
        /// </summary>
        public eSocialEvtTabCargoInfoCargoInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabCargoInfoCargoAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabCargoInfoCargoExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabCargoInfoCargo()
        {
            this.inclusao = new eSocialEvtTabCargoInfoCargoInclusao();
            this.alteracao = new eSocialEvtTabCargoInfoCargoAlteracao();
            this.exclusao = new eSocialEvtTabCargoInfoCargoExclusao();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class eSocialEvtTabCargoInfoCargoAlteracao : IeSocialEvtTabCargoInfoCargoAlteracao
    {
        /// <summary>
        /// Alteracao has the same ideCargo and dadosCargo parts as inclusao, plus novaValidade from
        /// the Comuns types, and each part has its own TemConteudo gate.
        /// </summary>
        public TideCargo ideCargo { get; set; }

        public bool ShouldSerializeideCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCargo);
        }

        public TDadosCargo dadosCargo { get; set; }

        public bool ShouldSerializedadosCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosCargo);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabCargoInfoCargoAlteracao()
        {
            this.ideCargo = new TideCargo();
            this.dadosCargo = new TDadosCargo();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class eSocialEvtTabCargoInfoCargoExclusao : IeSocialEvtTabCargoInfoCargoExclusao
    {
        /// <summary>
        /// Exclusao holds only ideCargo, so no dadosCargo element can appear under it.
        /// </summary>
        public TideCargo ideCargo { get; set; }

        public bool ShouldSerializeideCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCargo);
        }

        public eSocialEvtTabCargoInfoCargoExclusao()
        {
            this.ideCargo = new TideCargo();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    public class eSocialEvtTabCargoInfoCargoInclusao : IeSocialEvtTabCargoInfoCargoInclusao
    {
        public TideCargo ideCargo { get; set; }

        public bool ShouldSerializeideCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideCargo);
        }

        public TDadosCargo dadosCargo { get; set; }

        public bool ShouldSerializedadosCargo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosCargo);
        }

        public eSocialEvtTabCargoInfoCargoInclusao()
        {
            this.ideCargo = new TideCargo();
            this.dadosCargo = new TDadosCargo();
        }
    }

    /// <summary>
    /// XmlRoot names the root element eSocial in the evtTabCargo v02_05_00 namespace, so
    /// serializing an S1030 produces an eSocial element with evtTabCargo as its child.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabCargo/v02_05_00", IsNullable = false)]
    public class S1030 : EventoBase, IeSocial, IEventoEsocial, IS1030
    {
        /// <summary>
        /// evtTabCargo has no ShouldSerialize method, so it is written whenever it is non-null, and
        /// the constructor makes it non-null.
        /// </summary>
        public eSocialEvtTabCargo evtTabCargo { get; set; }

        public S1030()
        {
            this.evtTabCargo = new eSocialEvtTabCargo();
        }
    }
}
