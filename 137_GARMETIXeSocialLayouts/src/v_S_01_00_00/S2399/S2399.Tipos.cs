// Layout v_S_01_00_00 of event S2399: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2399
{
    /// <summary>
    /// Models the S-2399 event for XmlSerializer in the evtTSVTermino namespace, from the event
    /// body down through infoTSVTermino, verbasResc and the dmDev lists to single-value classes.
    /// Constructors pre-build every child object and list, so callers can fill nested properties
    /// without null checks. A child's ShouldSerialize method decides whether it reaches the output:
    /// object children defer to Util.SerializacaoHelper.TemConteudo, while dates and numbers are
    /// compared with a MinValue sentinel. Repeated elements are plain lists flattened into sibling
    /// elements, so an empty list writes nothing.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTermino : IeSocialEvtTSVTermino
    {
        /// <summary>
        /// The constructor builds this property, so it is not null unless a caller replaces it.
        /// Whether it appears is decided by ShouldSerializeideEvento, not by null.
        /// </summary>
        public GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// XmlSerializer finds this method by name. The element is emitted only when TemConteudo
        /// returns true for the current ideEvento, so whether the pre-built instance is written
        /// depends on what that helper reports for it.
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

        public eSocialEvtTSVTerminoIdeTrabSemVinculo ideTrabSemVinculo { get; set; }

        public bool ShouldSerializeideTrabSemVinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideTrabSemVinculo);
        }

        /// <summary>
        /// This is serialized as an attribute on the event's start tag. Its place between the
        /// element properties therefore doesn't change the element order ideEvento, ideEmpregador,
        /// ideTrabSemVinculo, infoTSVTermino. A null Id writes no attribute.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTermino infoTSVTermino { get; set; }

        public bool ShouldSerializeinfoTSVTermino()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoTSVTermino);
        }

        /// <summary>
        /// Creating all four children up front means an assignment such as
        /// evt.infoTSVTermino.dtTerm works on a fresh object. Emptiness must then be judged by the
        /// ShouldSerialize methods rather than by null.
        /// </summary>
        public eSocialEvtTSVTermino()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideTrabSemVinculo = new eSocialEvtTSVTerminoIdeTrabSemVinculo();
            this.infoTSVTermino = new eSocialEvtTSVTerminoInfoTSVTermino();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoIdeTrabSemVinculo : IeSocialEvtTSVTerminoIdeTrabSemVinculo
    {
        /// <summary>
        /// Only DataAnnotations validation checks this; XmlSerializer ignores it. The pattern must
        /// match the whole value, so 11 digits pass and a 10-digit or punctuated value fails. Null
        /// or empty also passes.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }

        public string nisTrab { get; set; }

        /// <summary>
        /// This uses the same validation rule with three digits: 101 passes, while 1010 or 10
        /// fails.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{3}")]
        public string codCateg { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTermino : IeSocialEvtTSVTerminoInfoTSVTermino
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtTerm { get; set; }

        /// <summary>
        /// A dtTerm never assigned stays at DateTime.MinValue, so this returns false and the
        /// element is left out.
        /// </summary>
        public bool ShouldSerializedtTerm()
        {
            return this.dtTerm != System.DateTime.MinValue;
        }

        /// <summary>
        /// There is no ShouldSerialize method, so this is written whenever it is non-null,
        /// including as an empty element for an empty string.
        /// </summary>
        public string mtvDesligTSV { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc verbasResc { get; set; }

        public bool ShouldSerializeverbasResc()
        {
            return Util.SerializacaoHelper.TemConteudo(this.verbasResc);
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoQuarentena quarentena { get; set; }

        public bool ShouldSerializequarentena()
        {
            return Util.SerializacaoHelper.TemConteudo(this.quarentena);
        }

        /// <summary>
        /// Pre-builds verbasResc and quarentena. The ShouldSerialize methods above decide, through
        /// TemConteudo, whether these defaults reach the XML.
        /// </summary>
        public eSocialEvtTSVTerminoInfoTSVTermino()
        {
            this.verbasResc = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc();
            this.quarentena = new eSocialEvtTSVTerminoInfoTSVTerminoQuarentena();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoQuarentena : IeSocialEvtTSVTerminoInfoTSVTerminoQuarentena
    {
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtFimQuar { get; set; }

        /// <summary>
        /// This uses the same MinValue rule as dtTerm, so a quarentena whose dtFimQuar is unset
        /// writes no dtFimQuar element.
        /// </summary>
        public bool ShouldSerializedtFimQuar()
        {
            return this.dtFimQuar != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasResc
    {
        /// <summary>
        /// XmlElementAttribute on a List flattens the items: three entries write three consecutive
        /// dmDev elements with no wrapper, and an empty list writes none. The constructor creates
        /// the list, so Add works at once, and a list set to null also writes nothing.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("dmDev")]
        public System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> dmDev { get; set; }

        /// <summary>
        /// This is flattened the same way, and the procJudTrab elements follow all dmDev elements
        /// because the properties are declared in that order.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("procJudTrab")]
        public System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab> procJudTrab { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV infoMV { get; set; }

        public bool ShouldSerializeinfoMV()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoMV);
        }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasResc()
        {
            this.dmDev = new System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev>();
            this.procJudTrab = new System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab>();
            this.infoMV = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
    {
        public string ideDmDev { get; set; }

        /// <summary>
        /// This is another flattened list. Each dmDev constructor creates its own list, so items
        /// added under one dmDev are not shared with another.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("ideEstabLot")]
        public System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot> ideEstabLot { get; set; }

        public eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev()
        {
            this.ideEstabLot = new System.Collections.Generic.List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot>();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// An sbyte can't be null, so sbyte.MinValue (-128) marks it as not set.
        /// ShouldSerializegrauExp hides that value, and any assigned value from -127 to 127 is
        /// written.
        /// </summary>
        public sbyte grauExp { get; set; } = sbyte.MinValue;

        public bool ShouldSerializegrauExp()
        {
            return this.grauExp != sbyte.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v_S_01_00_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
    {
        /// <summary>
        /// This uses the same -128 sentinel: a value of 1 is written, and the default leaves
        /// indSimples out.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }
}
