// Layout ver02_05_00 of event S1060: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1060
{
    /// <summary>
    /// Models the environment table event as objects for XmlSerializer. The S1060 root holds
    /// evtTabAmbiente, which carries ideEvento, ideEmpregador and infoAmbiente. The inclusao,
    /// alteracao and exclusao branches of infoAmbiente wrap TIdeAmbiente, and all but exclusao also
    /// wrap TDadosAmbiente. Each class with object or list members creates them in its constructor,
    /// so a caller can set nested values without null checks. Because those members are never null
    /// by default, the ShouldSerialize methods decide what is written: byte fields are left out at
    /// zero, and object members are left out unless Util.SerializacaoHelper.TemConteudo returns
    /// true for them.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class TDadosAmbiente : ITDadosAmbiente
    {
        /// <summary>
        /// dscAmb and nrInsc have no ShouldSerialize method, so XmlSerializer skips them only when
        /// null; an empty string is still written as an empty element.
        /// </summary>
        public string dscAmb { get; set; }

        public byte localAmb { get; set; }

        /// <summary>
        /// Zero marks localAmb as unset: a new object holds 0, this returns false and no localAmb
        /// element is written, while any value from 1 to 255 is written. A genuine value of 0
        /// therefore cannot be sent.
        /// </summary>
        public bool ShouldSerializelocalAmb()
        {
            return this.localAmb > 0;
        }

        /// <summary>
        /// Same zero-means-absent rule as localAmb: tpInsc = 1 is written, and the default 0 is
        /// left out.
        /// </summary>
        public byte tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }

        /// <summary>
        /// The attribute makes each list item its own fatorRisco element directly inside
        /// dadosAmbiente, with no wrapping list element; an empty list writes nothing.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("fatorRisco")]
        public List<TDadosAmbienteFatorRisco> fatorRisco { get; set; }

        public TDadosAmbiente()
        {
            this.fatorRisco = new List<TDadosAmbienteFatorRisco>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class TDadosAmbienteFatorRisco : ITDadosAmbienteFatorRisco
    {
        public string codFatRis { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class TIdeAmbiente : ITIdeAmbiente
    {
        public string codAmb { get; set; }

        /// <summary>
        /// Checked only by a DataAnnotations validator, never by XmlSerializer.
        /// RegularExpressionAttribute needs the whole value to match, so 1234-56 matches but 1234-5
        /// or 1234-56-78 do not; null or empty passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        /// <summary>
        /// Same whole-value four-digits, hyphen, two-digits pattern as iniValid; left null, no
        /// fimValid element is written.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// Elements come out in the order ideEvento, ideEmpregador, infoAmbiente; Id is an XML
    /// attribute of this element, so where it is declared among the properties does not change that
    /// order.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class eSocialEvtTabAmbiente : IeSocialEvtTabAmbiente
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento { get; set; }

        public bool ShouldSerializeideEvento()
        {
            // ideEvento is never null after construction, so a null test would always pass; the
            // decision rests on what TemConteudo returns for the TIdeCadastro object.
            return Util.SerializacaoHelper.TemConteudo(this.ideEvento);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }

        public bool ShouldSerializeideEmpregador()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEmpregador);
        }

        /// <summary>
        /// DataType ID types the value as an XML Schema ID; as an attribute it is left out when
        /// null.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabAmbienteInfoAmbiente infoAmbiente { get; set; }

        public bool ShouldSerializeinfoAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoAmbiente);
        }

        /// <summary>
        /// With all three children built, a fresh event can be filled along a path such as
        /// infoAmbiente.inclusao.ideAmbiente.codAmb without creating intermediate objects.
        /// </summary>
        public eSocialEvtTabAmbiente()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.infoAmbiente = new eSocialEvtTabAmbienteInfoAmbiente();
        }
    }

    /// <summary>
    /// All three operation branches exist after construction, and each is tested by TemConteudo on
    /// its own; this class does not compare them with one another.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class eSocialEvtTabAmbienteInfoAmbiente : IeSocialEvtTabAmbienteInfoAmbiente
    {
        public eSocialEvtTabAmbienteInfoAmbienteInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabAmbienteInfoAmbienteAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabAmbienteInfoAmbienteExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabAmbienteInfoAmbiente()
        {
            this.inclusao = new eSocialEvtTabAmbienteInfoAmbienteInclusao();
            this.alteracao = new eSocialEvtTabAmbienteInfoAmbienteAlteracao();
            this.exclusao = new eSocialEvtTabAmbienteInfoAmbienteExclusao();
        }
    }

    /// <summary>
    /// Written as ideAmbiente, dadosAmbiente, then novaValidade, the last being the shared
    /// TPeriodoValidade type from Comuns.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class eSocialEvtTabAmbienteInfoAmbienteAlteracao : IeSocialEvtTabAmbienteInfoAmbienteAlteracao
    {
        public TIdeAmbiente ideAmbiente { get; set; }

        public bool ShouldSerializeideAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideAmbiente);
        }

        public TDadosAmbiente dadosAmbiente { get; set; }

        public bool ShouldSerializedadosAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosAmbiente);
        }

        public GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabAmbienteInfoAmbienteAlteracao()
        {
            this.ideAmbiente = new TIdeAmbiente();
            this.dadosAmbiente = new TDadosAmbiente();
            this.novaValidade = new GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade();
        }
    }

    /// <summary>
    /// Holds only the TIdeAmbiente key; unlike the other two branches it has no dadosAmbiente.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class eSocialEvtTabAmbienteInfoAmbienteExclusao : IeSocialEvtTabAmbienteInfoAmbienteExclusao
    {
        public TIdeAmbiente ideAmbiente { get; set; }

        public bool ShouldSerializeideAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideAmbiente);
        }

        public eSocialEvtTabAmbienteInfoAmbienteExclusao()
        {
            this.ideAmbiente = new TIdeAmbiente();
        }
    }

    /// <summary>
    /// Same members as the alteracao branch without novaValidade, written as ideAmbiente then
    /// dadosAmbiente.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    public class eSocialEvtTabAmbienteInfoAmbienteInclusao : IeSocialEvtTabAmbienteInfoAmbienteInclusao
    {
        public TIdeAmbiente ideAmbiente { get; set; }

        public bool ShouldSerializeideAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideAmbiente);
        }

        public TDadosAmbiente dadosAmbiente { get; set; }

        public bool ShouldSerializedadosAmbiente()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosAmbiente);
        }

        public eSocialEvtTabAmbienteInfoAmbienteInclusao()
        {
            this.ideAmbiente = new TIdeAmbiente();
            this.dadosAmbiente = new TDadosAmbiente();
        }
    }

    /// <summary>
    /// XmlRootAttribute names the outer element eSocial in the evtTabAmbiente namespace, so the
    /// event body sits one level down as evtTabAmbiente.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabAmbiente/v02_05_00", IsNullable = false)]
    public class S1060 : EventoBase, IeSocial, IEventoEsocial, IS1060
    {
        public eSocialEvtTabAmbiente evtTabAmbiente { get; set; }

        /// <summary>
        /// Building evtTabAmbiente here creates the whole default tree, so new S1060() is ready to
        /// fill and serialize.
        /// </summary>
        public S1060()
        {
            this.evtTabAmbiente = new eSocialEvtTabAmbiente();
        }
    }
}
