// Layout v_S_01_00_00 of event S1005: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    /// <summary>
    /// Establishment data used by both inclusao and alteracao. cnaePrep uses the int.MinValue
    /// "unset" mark, and each of the four child blocks is written only when TemConteudo passes. The
    /// FAP flag exposed here lives in aliqGilrat, which decides whether fap is written.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstab : ITDadosEstab
    {
        /// <summary>
        /// Only int.MinValue means unset, so 0 is written. Being an int, the value is written as
        /// plain decimal digits with no leading zeros.
        /// </summary>
        public int cnaePrep { get; set; } = int.MinValue;

        public bool ShouldSerializecnaePrep()
        {
            return this.cnaePrep != int.MinValue;
        }

        /// <summary>
        /// This child must stay non-null for the HeParaSerializarFAP setter below to work. Setting
        /// it to null makes the flag read as false.
        /// </summary>
        public TDadosEstabAliqGilrat aliqGilrat { get; set; }

        public bool ShouldSerializealiqGilrat()
        {
            return Util.SerializacaoHelper.TemConteudo(this.aliqGilrat);
        }

        public TDadosEstabInfoCaepf infoCaepf { get; set; }

        public bool ShouldSerializeinfoCaepf()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoCaepf);
        }

        public TDadosEstabInfoObra infoObra { get; set; }

        public bool ShouldSerializeinfoObra()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoObra);
        }

        public TDadosEstabInfoTrab infoTrab { get; set; }

        public bool ShouldSerializeinfoTrab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoTrab);
        }

        /// <summary>
        /// Set by the caller when the FAP is to be written; aliqGilrat keeps the flag.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool HeParaSerializarFAP
        {
            // XmlIgnore keeps this flag out of the XML; without it, XmlSerializer would write the
            // public read/write bool as an element. The getter checks aliqGilrat for null, so
            // reading never throws and yields false when the block is missing.
            get { return this.aliqGilrat != null && this.aliqGilrat.HeParaSerializarFAP; }
            // The setter has no null check. It requires aliqGilrat to be non-null and throws
            // NullReferenceException otherwise, for example after a caller assigns aliqGilrat =
            // null.
            set { this.aliqGilrat.HeParaSerializarFAP = value; }
        }

        /// <summary>
        /// aliqGilrat is created here, so on a new instance the HeParaSerializarFAP setter always
        /// finds the block it writes to.
        /// </summary>
        public TDadosEstab()
        {
            this.aliqGilrat = new TDadosEstabAliqGilrat();
            this.infoCaepf = new TDadosEstabInfoCaepf();
            this.infoObra = new TDadosEstabInfoObra();
            this.infoTrab = new TDadosEstabInfoTrab();
        }
    }

    /// <summary>
    /// Rate data. aliqRat uses int.MinValue as its unset mark, and fap and aliqRatAjust use
    /// decimal.MinValue. fap alone also depends on HeParaSerializarFAP, so setting a fap value is
    /// not enough to get it into the XML.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabAliqGilrat : ITDadosEstabAliqGilrat
    {
        public int aliqRat { get; set; } = int.MinValue;

        public bool ShouldSerializealiqRat()
        {
            return this.aliqRat != int.MinValue;
        }

        /// <summary>
        /// Starts at decimal.MinValue so an untouched value is omitted. 0 counts as a real value:
        /// fap = 0m with the flag set produces a fap element containing 0.
        /// </summary>
        public decimal fap { get; set; } = decimal.MinValue;

        public bool ShouldSerializefap()
        {
            // Both conditions must hold. With fap = 0.5m and the flag false, nothing is written;
            // setting the flag to true writes 0.5. With the flag true but fap never assigned, the
            // element is still omitted.
            return this.HeParaSerializarFAP && this.fap != decimal.MinValue;
        }

        public decimal aliqRatAjust { get; set; } = decimal.MinValue;

        public bool ShouldSerializealiqRatAjust()
        {
            // Unlike fap, this value is not tied to HeParaSerializarFAP. Any value other than
            // decimal.MinValue is written.
            return this.aliqRatAjust != decimal.MinValue;
        }

        /// <summary>
        /// The two process blocks have the same shape. Each is created in the constructor and
        /// written only when TemConteudo passes.
        /// </summary>
        public TDadosEstabAliqGilratProcAdmJudRat procAdmJudRat { get; set; }

        public bool ShouldSerializeprocAdmJudRat()
        {
            return Util.SerializacaoHelper.TemConteudo(this.procAdmJudRat);
        }

        public TDadosEstabAliqGilratProcAdmJudFap procAdmJudFap { get; set; }

        public bool ShouldSerializeprocAdmJudFap()
        {
            return Util.SerializacaoHelper.TemConteudo(this.procAdmJudFap);
        }

        /// <summary>
        /// XmlIgnore means the flag is neither written nor read back. An object deserialized from
        /// XML that contained fap has the flag false, so fap is dropped on reserialization unless
        /// the caller sets the flag again.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool HeParaSerializarFAP { get; set; }

        /// <summary>
        /// HeParaSerializarFAP is not set here and so starts false. A fresh object omits fap until
        /// the caller turns the flag on.
        /// </summary>
        public TDadosEstabAliqGilrat()
        {
            this.procAdmJudRat = new TDadosEstabAliqGilratProcAdmJudRat();
            this.procAdmJudFap = new TDadosEstabAliqGilratProcAdmJudFap();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabAliqGilratProcAdmJudFap : ITDadosEstabAliqGilratProcAdmJudFap
    {
        /// <summary>
        /// tpProc uses int.MinValue as unset. nrProc and codSusp have no checks: null is omitted
        /// and an empty string is written as an empty element.
        /// </summary>
        public int tpProc { get; set; } = int.MinValue;

        public bool ShouldSerializetpProc()
        {
            return this.tpProc != int.MinValue;
        }

        public string nrProc { get; set; }

        public string codSusp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabAliqGilratProcAdmJudRat : ITDadosEstabAliqGilratProcAdmJudRat
    {
        public int tpProc { get; set; } = int.MinValue;

        public bool ShouldSerializetpProc()
        {
            return this.tpProc != int.MinValue;
        }

        public string nrProc { get; set; }

        public string codSusp { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoCaepf : ITDadosEstabInfoCaepf
    {
        /// <summary>
        /// Only int.MinValue leaves tpCaepf out; any other value, 0 included, is written.
        /// </summary>
        public int tpCaepf { get; set; } = int.MinValue;

        public bool ShouldSerializetpCaepf()
        {
            return this.tpCaepf != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoObra : ITDadosEstabInfoObra
    {
        /// <summary>
        /// indSubstPatrObra follows the same int.MinValue rule. The parent writes this block only
        /// when TemConteudo passes for it.
        /// </summary>
        public int indSubstPatrObra { get; set; } = int.MinValue;

        public bool ShouldSerializeindSubstPatrObra()
        {
            return this.indSubstPatrObra != int.MinValue;
        }
    }

    /// <summary>
    /// Holds the infoApr and infoPCD blocks, both pre-created and each written only when
    /// TemConteudo passes.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoTrab : ITDadosEstabInfoTrab
    {
        public TDadosEstabInfoTrabInfoApr infoApr { get; set; }

        public bool ShouldSerializeinfoApr()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoApr);
        }

        public TDadosEstabInfoTrabInfoPCD infoPCD { get; set; }

        public bool ShouldSerializeinfoPCD()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoPCD);
        }

        public TDadosEstabInfoTrab()
        {
            this.infoApr = new TDadosEstabInfoTrabInfoApr();
            this.infoPCD = new TDadosEstabInfoTrabInfoPCD();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoTrabInfoApr : ITDadosEstabInfoTrabInfoApr
    {
        public string nrProcJud { get; set; }

        /// <summary>
        /// XmlElement on the list makes XmlSerializer write each item as its own infoEntEduc
        /// element directly inside infoApr, with no wrapping element. An empty list writes no
        /// infoEntEduc elements.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoEntEduc")]
        public List<TDadosEstabInfoTrabInfoAprInfoEntEduc> infoEntEduc { get; set; }

        public TDadosEstabInfoTrabInfoApr()
        {
            // The list is created up front so callers can Add items without a null check.
            this.infoEntEduc = new List<TDadosEstabInfoTrabInfoAprInfoEntEduc>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoTrabInfoAprInfoEntEduc : ITDadosEstabInfoTrabInfoAprInfoEntEduc
    {
        public string nrInsc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TDadosEstabInfoTrabInfoPCD : ITDadosEstabInfoTrabInfoPCD
    {
        /// <summary>
        /// nrProcJud has no check: null is omitted, while an empty string is written as an empty
        /// element.
        /// </summary>
        public string nrProcJud { get; set; }
    }

    /// <summary>
    /// Establishment identity used by all three operations. tpInsc uses int.MinValue as unset.
    /// iniValid and fimValid must fully match year-month, such as "2021-07", but only when
    /// DataAnnotations validation is run.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class TIdeEstab : ITIdeEstab
    {
        public int tpInsc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != int.MinValue;
        }

        public string nrInsc { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string iniValid { get; set; }

        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{4}-\d{2}")]
        public string fimValid { get; set; }
    }

    /// <summary>
    /// The event element. ideEvento, ideEmpregador and infoEstab are created in the constructor and
    /// each is gated by TemConteudo. Id is written as an attribute and is omitted when null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class eSocialEvtTabEstab : IeSocialEvtTabEstab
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

        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTabEstabInfoEstab infoEstab { get; set; }

        public bool ShouldSerializeinfoEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoEstab);
        }

        public eSocialEvtTabEstab()
        {
            this.ideEvento = new TIdeCadastro();
            this.ideEmpregador = new TEmpregador();
            this.infoEstab = new eSocialEvtTabEstabInfoEstab();
        }
    }

    /// <summary>
    /// Holds the three operations. Each check looks only at its own child, so this class does not
    /// limit how many of inclusao, alteracao and exclusao are written.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class eSocialEvtTabEstabInfoEstab : IeSocialEvtTabEstabInfoEstab
    {
        public eSocialEvtTabEstabInfoEstabInclusao inclusao { get; set; }

        public bool ShouldSerializeinclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.inclusao);
        }

        public eSocialEvtTabEstabInfoEstabAlteracao alteracao { get; set; }

        public bool ShouldSerializealteracao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.alteracao);
        }

        public eSocialEvtTabEstabInfoEstabExclusao exclusao { get; set; }

        public bool ShouldSerializeexclusao()
        {
            return Util.SerializacaoHelper.TemConteudo(this.exclusao);
        }

        public eSocialEvtTabEstabInfoEstab()
        {
            this.inclusao = new eSocialEvtTabEstabInfoEstabInclusao();
            this.alteracao = new eSocialEvtTabEstabInfoEstabAlteracao();
            this.exclusao = new eSocialEvtTabEstabInfoEstabExclusao();
        }
    }

    /// <summary>
    /// The alteracao operation carries the identity, the full data block and novaValidade. The FAP
    /// flag must be set on this dadosEstab for its fap to be written.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class eSocialEvtTabEstabInfoEstabAlteracao : IeSocialEvtTabEstabInfoEstabAlteracao
    {
        public TIdeEstab ideEstab { get; set; }

        public bool ShouldSerializeideEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEstab);
        }

        public TDadosEstab dadosEstab { get; set; }

        public bool ShouldSerializedadosEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosEstab);
        }

        public TPeriodoValidade novaValidade { get; set; }

        public bool ShouldSerializenovaValidade()
        {
            return Util.SerializacaoHelper.TemConteudo(this.novaValidade);
        }

        public eSocialEvtTabEstabInfoEstabAlteracao()
        {
            this.ideEstab = new TIdeEstab();
            this.dadosEstab = new TDadosEstab();
            this.novaValidade = new TPeriodoValidade();
        }
    }

    /// <summary>
    /// The exclusao operation carries only ideEstab, so no establishment data goes with a removal.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class eSocialEvtTabEstabInfoEstabExclusao : IeSocialEvtTabEstabInfoEstabExclusao
    {
        public TIdeEstab ideEstab { get; set; }

        public bool ShouldSerializeideEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEstab);
        }

        public eSocialEvtTabEstabInfoEstabExclusao()
        {
            this.ideEstab = new TIdeEstab();
        }
    }

    /// <summary>
    /// The inclusao operation: identity plus the data block. The FAP flag must be set on its
    /// dadosEstab, as it is for alteracao.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    public class eSocialEvtTabEstabInfoEstabInclusao : IeSocialEvtTabEstabInfoEstabInclusao
    {
        public TIdeEstab ideEstab { get; set; }

        public bool ShouldSerializeideEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideEstab);
        }

        public TDadosEstab dadosEstab { get; set; }

        public bool ShouldSerializedadosEstab()
        {
            return Util.SerializacaoHelper.TemConteudo(this.dadosEstab);
        }

        public eSocialEvtTabEstabInfoEstabInclusao()
        {
            this.ideEstab = new TIdeEstab();
            this.dadosEstab = new TDadosEstab();
        }
    }

    /// <summary>
    /// XmlRoot names the root element eSocial in the evtTabEstab namespace, with evtTabEstab as the
    /// child declared in this class.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtTabEstab/v_S_01_00_00", IsNullable = false)]
    public class S1005 : EventoBase, IeSocial, IEventoEsocial, IS1005
    {
        public eSocialEvtTabEstab evtTabEstab { get; set; }

        /// <summary>
        /// Creates the whole tree through the nested constructors. A caller can therefore set, for
        /// example, evtTabEstab.infoEstab.inclusao.dadosEstab.HeParaSerializarFAP right after
        /// construction without a null error.
        /// </summary>
        public S1005()
        {
            this.evtTabEstab = new eSocialEvtTabEstab();
        }
    }
}
