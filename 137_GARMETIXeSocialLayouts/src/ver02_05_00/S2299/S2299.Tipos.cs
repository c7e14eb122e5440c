// Layout ver02_05_00 of event S2299: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2299
{
    /// <summary>
    /// Holds the consignment data of the termination. Both fields are plain strings with no
    /// ShouldSerialize method, so XmlSerializer leaves out a field that is null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligConsigFGTS : IeSocialEvtDesligInfoDesligConsigFGTS
    {
        public string insConsig { get; set; }

        public string nrContr { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligObservacoes : IeSocialEvtDesligInfoDesligObservacoes
    {
        public string observacao { get; set; }
    }

    /// <summary>
    /// Its only element, dtFimQuar, is omitted while it keeps its default of DateTime.MinValue.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligQuarentena : IeSocialEvtDesligInfoDesligQuarentena
    {
        /// <summary>
        /// The quarantine end is written as a date only (yyyy-MM-dd), with the time dropped.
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
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligSucessaoVinc : IeSocialEvtDesligInfoDesligSucessaoVinc
    {
        /// <summary>
        /// int.MinValue marks "not set", so tpInscSuc stays out of the XML until assigned. Any
        /// other value, including 0, is written.
        /// </summary>
        public int tpInscSuc { get; set; } = int.MinValue;

        public bool ShouldSerializetpInscSuc()
        {
            return this.tpInscSuc != int.MinValue;
        }

        public string cnpjSucessora { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligTransfTit : IeSocialEvtDesligInfoDesligTransfTit
    {
        public string cpfSubstituto { get; set; }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtNascto { get; set; }

        /// <summary>
        /// dtNascto is written only after it has been set to something other than its default,
        /// DateTime.MinValue.
        /// </summary>
        public bool ShouldSerializedtNascto()
        {
            return this.dtNascto != System.DateTime.MinValue;
        }
    }

    /// <summary>
    /// This class has the same single sentinel field as
    /// eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo but is a separate type with
    /// its own interface. A change to one class is not picked up by the other.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// grauExp starts at sbyte.MinValue, meaning unset; 0 and every other value are written.
        /// </summary>
        public sbyte grauExp { get; set; } = sbyte.MinValue;

        public bool ShouldSerializegrauExp()
        {
            return this.grauExp != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    {
        /// <summary>
        /// indSimples uses sbyte.MinValue as "not set", so a fresh instance writes no indSimples
        /// element.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }

    /// <summary>
    /// Holds one establishment or lotação block with its rubric lines. The constructor fills every
    /// child, so none of them starts as null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
    {
        /// <summary>
        /// tpInsc is omitted while it holds sbyte.MinValue. nrInsc, a plain string, is omitted only
        /// when null.
        /// </summary>
        public sbyte tpInsc { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc != sbyte.MinValue;
        }

        public string nrInsc { get; set; }

        /// <summary>
        /// When validated, codLotacao must be 1 to 30 characters; null passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codLotacao { get; set; }

        /// <summary>
        /// Because XmlElement is applied to a list, each item is written as a sibling detVerbas
        /// element with no wrapper element. An empty list writes nothing. On reading, each
        /// detVerbas element is added to this list.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("detVerbas")]
        public List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }

        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }

        /// <summary>
        /// infoAgNocivo is always instantiated, so TemConteudo alone decides whether the element
        /// appears.
        /// </summary>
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
        /// The list starts empty, so Add can be called at once. The two child objects exist from
        /// the start, and their output depends on ShouldSerializeinfoAgNocivo and
        /// ShouldSerializeinfoSimples.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
        {
            this.detVerbas = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas>();
            this.infoAgNocivo = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo();
            this.infoSimples = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples();
        }
    }

    /// <summary>
    /// Represents one rubric line inside detVerbas.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
    {
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string codRubr { get; set; }

        /// <summary>
        /// When validated, ideTabRubr must be 1 to 8 characters, while codRubr allows up to 30.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(8, MinimumLength = 1)]
        public string ideTabRubr { get; set; }

        /// <summary>
        /// Each of the four amounts uses decimal.MinValue to mean "not set": an unset amount is
        /// omitted and 0 is written. For example, with qtdRubr = 1, vrRubr = 150.00 and the other
        /// two left alone, only qtdRubr and vrRubr appear.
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

        public decimal vrUnit { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrUnit()
        {
            return this.vrUnit != decimal.MinValue;
        }

        public decimal vrRubr { get; set; } = decimal.MinValue;

        public bool ShouldSerializevrRubr()
        {
            return this.vrRubr != decimal.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// grauExp is omitted while it holds sbyte.MinValue, and written for any other value.
        /// </summary>
        public sbyte grauExp { get; set; } = sbyte.MinValue;

        public bool ShouldSerializegrauExp()
        {
            return this.grauExp != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples : IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
    {
        /// <summary>
        /// indSimples follows the same sentinel rule: it is written only when it differs from
        /// sbyte.MinValue.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm : IeSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm
    {
        public string codConv { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescInfoMV : IeSocialEvtDesligInfoDesligVerbasRescInfoMV
    {
        /// <summary>
        /// indMV is left out until it is assigned a value other than sbyte.MinValue.
        /// </summary>
        public sbyte indMV { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindMV()
        {
            return this.indMV != sbyte.MinValue;
        }

        /// <summary>
        /// Each entry is written as its own remunOutrEmpr element, and an empty list writes
        /// nothing.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("remunOutrEmpr")]
        public List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }

        /// <summary>
        /// The list is created empty so entries can be added without a null check.
        /// </summary>
        public eSocialEvtDesligInfoDesligVerbasRescInfoMV()
        {
            this.remunOutrEmpr = new List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescProcCS : IeSocialEvtDesligInfoDesligVerbasRescProcCS
    {
        public string nrProcJud { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    public class eSocialEvtDesligInfoDesligVerbasRescProcJudTrab : IeSocialEvtDesligInfoDesligVerbasRescProcJudTrab
    {
        /// <summary>
        /// tpTrib is omitted while it holds sbyte.MinValue. The two string fields are omitted when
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
    /// This is the root of the S2299 document. XmlRoot names the element eSocial in the evtDeslig
    /// namespace, and its only child is evtDeslig.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtDeslig/v02_05_00", IsNullable = false)]
    public class S2299 : EventoBase, IeSocial, IEventoEsocial, IS2299
    {
        public eSocialEvtDeslig evtDeslig { get; set; }

        /// <summary>
        /// The event is created here, so a new S2299 is never serialized with a null evtDeslig.
        /// </summary>
        public S2299()
        {
            this.evtDeslig = new eSocialEvtDeslig();
        }
    }
}
