// Layout v_S_01_00_00 of event S2299: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    /// <summary>
    /// Models the infoDeslig branch and the root class of the S2299 event (evtDeslig) as an object
    /// tree for XmlSerializer. S2299 is the eSocial root and holds evtDeslig. infoDeslig holds the
    /// termination data, repeating observacoes and consigFGTS items, and single groups down to
    /// verbasResc. In verbasResc, dmDev items split into infoPerApur establishment items and
    /// infoPerAnt items, and the latter run through idePeriodo and ideEstabLot to detVerbas. Each
    /// constructor shown creates its single groups and empty lists, so nothing starts out null.
    /// Single groups are written only when Util.SerializacaoHelper.TemConteudo reports content, and
    /// scalar fields only when they differ from their MinValue sentinel.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDeslig : IeSocialEvtDesligInfoDeslig
    {
        /// <summary>
        /// A plain string with no format attribute. It is written when non-null and omitted when
        /// null.
        /// </summary>
        public string mtvDeslig { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtDeslig { get; set; }

        /// <summary>
        /// dtDeslig stays at DateTime.MinValue until it is assigned, and until then no element is
        /// written.
        /// </summary>
        public bool ShouldSerializedtDeslig()
        {
            return this.dtDeslig != System.DateTime.MinValue;
        }

        /// <summary>
        /// dtAvPrv is checked independently of dtDeslig, so either date can be written without the
        /// other.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAvPrv { get; set; }

        public bool ShouldSerializedtAvPrv()
        {
            return this.dtAvPrv != System.DateTime.MinValue;
        }

        /// <summary>
        /// indPagtoAPI and dtProjFimAPI are written independently; nothing in this class requires
        /// one when the other is set.
        /// </summary>
        public string indPagtoAPI { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtProjFimAPI { get; set; }

        public bool ShouldSerializedtProjFimAPI()
        {
            return this.dtProjFimAPI != System.DateTime.MinValue;
        }

        /// <summary>
        /// pensAlim starts at -128 (sbyte.MinValue), so 0 is a value that can be written. The
        /// element appears once any other value is assigned.
        /// </summary>
        public sbyte pensAlim { get; set; } = sbyte.MinValue;

        public bool ShouldSerializepensAlim()
        {
            return this.pensAlim != sbyte.MinValue;
        }

        /// <summary>
        /// decimal.MinValue, about -7.9e28, marks the amount as unset. A real 0 is still written,
        /// so setting percAliment to 0 emits &lt;percAliment&gt;0&lt;/percAliment&gt;.
        /// </summary>
        public decimal percAliment { get; set; } = decimal.MinValue;

        public bool ShouldSerializepercAliment()
        {
            return this.percAliment != decimal.MinValue;
        }

        /// <summary>
        /// vrAlim follows the same decimal sentinel rule as percAliment and is checked on its own.
        /// </summary>
        public decimal vrAlim { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrAlim()
        {
            return this.vrAlim != decimal.MinValue;
        }

        public string nrProcTrab { get; set; }

        /// <summary>
        /// XmlElement on a List writes each item as a sibling observacoes element, with no wrapper
        /// element around them. An empty list writes nothing, which is why the list has no
        /// ShouldSerialize method.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("observacoes")]
        public List<eSocialEvtDesligInfoDesligObservacoes> observacoes { get; set; }

        /// <summary>
        /// The four single groups that follow are each written only when TemConteudo reports
        /// content. They do not depend on one another.
        /// </summary>
        public eSocialEvtDesligInfoDesligSucessaoVinc sucessaoVinc { get; set; }

        public bool ShouldSerializesucessaoVinc()
        {
            return Util.SerializacaoHelper.TemConteudo(this.sucessaoVinc);
        }

        public eSocialEvtDesligInfoDesligTransfTit transfTit { get; set; }

        public bool ShouldSerializetransfTit()
        {
            return Util.SerializacaoHelper.TemConteudo(this.transfTit);
        }

        public eSocialEvtDesligInfoDesligVerbasResc verbasResc { get; set; }

        public bool ShouldSerializeverbasResc()
        {
            return Util.SerializacaoHelper.TemConteudo(this.verbasResc);
        }

        public eSocialEvtDesligInfoDesligQuarentena quarentena { get; set; }

        public bool ShouldSerializequarentena()
        {
            return Util.SerializacaoHelper.TemConteudo(this.quarentena);
        }

        /// <summary>
        /// consigFGTS uses the same flattening as observacoes: one consigFGTS element per item, and
        /// none for an empty list.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("consigFGTS")]
        public List<eSocialEvtDesligInfoDesligConsigFGTS> consigFGTS { get; set; }

        /// <summary>
        /// Lists start empty rather than null, so callers can Add items directly. Groups start
        /// allocated so they can be filled in place.
        /// </summary>
        public eSocialEvtDesligInfoDeslig()
        {
            this.observacoes = new List<eSocialEvtDesligInfoDesligObservacoes>();
            this.sucessaoVinc = new eSocialEvtDesligInfoDesligSucessaoVinc();
            this.transfTit = new eSocialEvtDesligInfoDesligTransfTit();
            this.verbasResc = new eSocialEvtDesligInfoDesligVerbasResc();
            this.quarentena = new eSocialEvtDesligInfoDesligQuarentena();
            this.consigFGTS = new List<eSocialEvtDesligInfoDesligConsigFGTS>();
        }
    }

    /// <summary>
    /// A repeating item with no ShouldSerialize methods. Each of its two strings appears only when
    /// non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligConsigFGTS : IeSocialEvtDesligInfoDesligConsigFGTS
    {
        public string insConsig { get; set; }

        public string nrContr { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligObservacoes : IeSocialEvtDesligInfoDesligObservacoes
    {
        /// <summary>
        /// An item with only one string. An item whose observacao is null still produces an empty
        /// observacoes element.
        /// </summary>
        public string observacao { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligQuarentena : IeSocialEvtDesligInfoDesligQuarentena
    {
        /// <summary>
        /// The group's only field is omitted while it holds DateTime.MinValue.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtFimQuar { get; set; }

        public bool ShouldSerializedtFimQuar()
        {
            return this.dtFimQuar != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligSucessaoVinc : IeSocialEvtDesligInfoDesligSucessaoVinc
    {
        /// <summary>
        /// This field uses an int, with int.MinValue as its sentinel, where the other numeric codes
        /// in this file use sbyte. Any other int, including 0, is written.
        /// </summary>
        public int tpInscSuc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInscSuc()
        {
            return this.tpInscSuc != int.MinValue;
        }

        /// <summary>
        /// No format attribute is placed on this field. It is written when non-null.
        /// </summary>
        public string cnpjSucessora { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligTransfTit : IeSocialEvtDesligInfoDesligTransfTit
    {
        /// <summary>
        /// cpfSubstituto carries no eleven-digit attribute, unlike cpfTrab in the other layouts.
        /// dtNascto beside it is dropped while it is DateTime.MinValue.
        /// </summary>
        public string cpfSubstituto { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNascto { get; set; }

        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasResc : IeSocialEvtDesligInfoDesligVerbasResc
    {
        /// <summary>
        /// dmDev and procJudTrab write one element per list item. An empty list contributes nothing
        /// to verbasResc.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("dmDev")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDev> dmDev { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("procJudTrab")]
        public List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab> procJudTrab { get; set; }

        /// <summary>
        /// infoMV and procCS are single groups. Each is written only when TemConteudo finds content
        /// in it.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescInfoMV infoMV { get; set; }

        public bool ShouldSerializeinfoMV()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoMV);
        }

        public eSocialEvtDesligInfoDesligVerbasRescProcCS procCS { get; set; }

        public bool ShouldSerializeprocCS()
        {
            return Util.SerializacaoHelper.TemConteudo(this.procCS);
        }

        /// <summary>
        /// The two lists start empty and the two groups start allocated, matching the pattern of
        /// the other constructors in this file.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasResc()
        {
            this.dmDev = new List<eSocialEvtDesligInfoDesligVerbasRescDmDev>();
            this.procJudTrab = new List<eSocialEvtDesligInfoDesligVerbasRescProcJudTrab>();
            this.infoMV = new eSocialEvtDesligInfoDesligVerbasRescInfoMV();
            this.procCS = new eSocialEvtDesligInfoDesligVerbasRescProcCS();
        }
    }

    /// <summary>
    /// One dmDev item: a demonstrative identifier plus three repeating lists, each of which may be
    /// empty.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDev : IeSocialEvtDesligInfoDesligVerbasRescDmDev
    {
        public string ideDmDev { get; set; }

        /// <summary>
        /// The element name comes from XmlElement, and the item class is anonymous. The class name,
        /// which says IdeEstabLot, therefore never appears in the XML; each item is written as
        /// infoPerApur.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoPerApur")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot> infoPerApur { get; set; }

        /// <summary>
        /// Each item is written as an infoPerAnt element and holds the data of the IdeADC class,
        /// whose idePeriodo list nests further down.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoPerAnt")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC> infoPerAnt { get; set; }

        /// <summary>
        /// Each item is written as an infoTrabInterm element holding a single codConv string.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("infoTrabInterm")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm> infoTrabInterm { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDev()
        {
            this.infoPerApur = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot>();
            this.infoPerAnt = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC>();
            this.infoTrabInterm = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm>();
        }
    }

    /// <summary>
    /// An infoPerAnt item: an agreement date, its type, a description, and a list of periods.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAcConv { get; set; }

        public bool ShouldSerializedtAcConv()
        {
            // dtAcConv is left out while it is DateTime.MinValue. tpAcConv and dsc, being strings,
            // are left out while null.
            return this.dtAcConv != System.DateTime.MinValue;
        }

        public string tpAcConv { get; set; }

        public string dsc { get; set; }

        /// <summary>
        /// Each period becomes a sibling idePeriodo element. An empty list writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("idePeriodo")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo> idePeriodo { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADC()
        {
            this.idePeriodo = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
    {
        /// <summary>
        /// perRef is a plain string with no pattern attribute, so its format is not checked here.
        /// </summary>
        public string perRef { get; set; }

        /// <summary>
        /// Each establishment entry for the period becomes an ideEstabLot element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("ideEstabLot")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot> ideEstabLot { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo()
        {
            this.ideEstabLot = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot>();
        }
    }

    /// <summary>
    /// Has the same shape as the infoPerApur establishment item below, except that its detVerbas
    /// items have no vrUnit.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
    {
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            // tpInsc is written only after something other than -128 is assigned.
            return this.tpInsc != sbyte.MinValue;
        }

        public string nrInsc { get; set; }

        /// <summary>
        /// Valid lengths are 1 to 30 characters. An empty string fails validation, and null is
        /// omitted.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        [System.Xml.Serialization.XmlElementAttribute("detVerbas")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas> detVerbas { get; set; }

        /// <summary>
        /// infoAgNocivo and infoSimples are single groups, each written only when TemConteudo
        /// reports content.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        public bool ShouldSerializeinfoAgNocivo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoAgNocivo);
        }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples infoSimples { get; set; }

        public bool ShouldSerializeinfoSimples()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoSimples);
        }

        /// <summary>
        /// The detVerbas list starts empty, and both groups start allocated so they can be filled
        /// in place.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot()
        {
            this.detVerbas = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas>();
            this.infoAgNocivo = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo();
            this.infoSimples = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples();
        }
    }

    /// <summary>
    /// A line item for infoPerAnt. Each decimal is written only when set, so an item can carry just
    /// codRubr, ideTabRubr and vrRubr.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
    {
        /// <summary>
        /// Valid lengths are 1 to 30 characters; ideTabRubr below allows 1 to 8. Both checks run
        /// only under DataAnnotations validation.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        /// <summary>
        /// qtdRubr, fatorRubr and vrRubr each start at decimal.MinValue. Each is written only after
        /// it is assigned, and 0 counts as assigned.
        /// </summary>
        public decimal qtdRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializeqtdRubr()
        {
            return this.qtdRubr != decimal.MinValue;
        }

        public decimal fatorRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializefatorRubr()
        {
            return this.fatorRubr != decimal.MinValue;
        }

        public decimal vrRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrRubr()
        {
            return this.vrRubr != decimal.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// grauExp is left out while it holds -128. The group's presence is still decided
        /// separately by TemConteudo.
        /// </summary>
        public sbyte grauExp { get; set; } = sbyte.MinValue;

        public bool ShouldSerializegrauExp()
        {
            return this.grauExp != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    {
        /// <summary>
        /// indSimples uses the same -128 sentinel. Any other value, including 0, is written.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }

    /// <summary>
    /// An infoPerApur item. Its detVerbas items carry the extra vrUnit field that the infoPerAnt
    /// variant lacks.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
    {
        /// <summary>
        /// tpInsc and codLotacao follow the same rules as in the infoPerAnt establishment item.
        /// tpInsc is omitted at -128, and codLotacao must be 1 to 30 characters.
        /// </summary>
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != sbyte.MinValue;
        }

        public string nrInsc { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        /// <summary>
        /// Each item becomes a sibling detVerbas element. An empty list writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("detVerbas")]
        public System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        public bool ShouldSerializeinfoAgNocivo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoAgNocivo);
        }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }

        public bool ShouldSerializeinfoSimples()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoSimples);
        }

        /// <summary>
        /// The constructor mirrors the one in the infoPerAnt variant: an empty detVerbas list and
        /// two allocated groups.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
        {
            this.detVerbas = new System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas>();
            this.infoAgNocivo = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo();
            this.infoSimples = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples();
        }
    }

    /// <summary>
    /// A line item for infoPerApur, with four optional decimals, each omitted while it holds
    /// decimal.MinValue.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
    {
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        [System.ComponentModel.DataAnnotations.StringLengthAttribute(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        public decimal qtdRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializeqtdRubr()
        {
            return this.qtdRubr != decimal.MinValue;
        }

        public decimal fatorRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializefatorRubr()
        {
            return this.fatorRubr != decimal.MinValue;
        }

        /// <summary>
        /// vrUnit exists only in this variant. It is written between fatorRubr and vrRubr,
        /// following declaration order.
        /// </summary>
        public decimal vrUnit { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrUnit()
        {
            return this.vrUnit != decimal.MinValue;
        }

        /// <summary>
        /// A vrRubr of 0 is written. Only decimal.MinValue keeps the element out.
        /// </summary>
        public decimal vrRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrRubr()
        {
            return this.vrRubr != decimal.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// grauExp is omitted while it holds -128. Whether the whole group is written is a separate
        /// TemConteudo check.
        /// </summary>
        public sbyte grauExp { get; set; } = sbyte.MinValue;

        public bool ShouldSerializegrauExp()
        {
            return this.grauExp != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
    {
        /// <summary>
        /// indSimples is written only once a value other than -128 is set.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm : IeSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm
    {
        /// <summary>
        /// The item's only field. An item with a null codConv still writes an empty infoTrabInterm
        /// element.
        /// </summary>
        public string codConv { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescInfoMV : IeSocialEvtDesligInfoDesligVerbasRescInfoMV
    {
        /// <summary>
        /// indMV is omitted while it holds -128. The remunOutrEmpr list beside it writes one
        /// element per item.
        /// </summary>
        public sbyte indMV { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindMV()
        {
            return this.indMV != sbyte.MinValue;
        }

        /// <summary>
        /// The items use the shared TRemunOutrasEmpresas type from the Comuns namespace, not a
        /// class declared in this file.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("remunOutrEmpr")]
        public System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescInfoMV()
        {
            this.remunOutrEmpr = new System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescProcCS : IeSocialEvtDesligInfoDesligVerbasRescProcCS
    {
        /// <summary>
        /// This group's only member, a string. With it null, the group has nothing to write.
        /// </summary>
        public string nrProcJud { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescProcJudTrab : IeSocialEvtDesligInfoDesligVerbasRescProcJudTrab
    {
        /// <summary>
        /// tpTrib is omitted while it holds -128. nrProcJud and codSusp are strings, omitted while
        /// null.
        /// </summary>
        public sbyte tpTrib { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpTrib()
        {
            return this.tpTrib != sbyte.MinValue;
        }

        public string nrProcJud { get; set; }

        public string codSusp { get; set; }
    }

    /// <summary>
    /// XmlRoot names the document element eSocial in the evtDeslig namespace. The class name does
    /// not reach the XML.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v_S_01_00_00", IsNullable = false)]
    public class S2299 : EventoBase, IeSocial, IEventoEsocial, IS2299
    {
        public eSocialEvtDeslig evtDeslig { get; set; }

        /// <summary>
        /// The constructor creates evtDeslig so the event body is present from the start.
        /// </summary>
        public S2299()
        {
            this.evtDeslig = new eSocialEvtDeslig();
        }
    }
}
