// Layout ver02_05_00 of event S2298: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2298
{
    /// <summary>
    /// Identifies the worker's bond in the event. It is a named XML type (AnonymousType is false),
    /// unlike the other classes in this layout. Its annotations are checked only by DataAnnotations
    /// validation; XmlSerializer writes whatever the fields hold.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtReintegr/v02_05_00")]
    public class TIdeVinculoNisObrig : ITIdeVinculoNisObrig
    {
        /// <summary>
        /// The pattern must match the whole value, so cpfTrab needs exactly 11 digits:
        /// "12345678901" passes and "1234567890" fails. A null value passes validation.
        /// </summary>
        [System.ComponentModel.DataAnnotations.RegularExpressionAttribute(@"\d{11}")]
        public string cpfTrab { get; set; }

        public string nisTrab { get; set; }

        /// <summary>
        /// When validated, matricula must be 1 to 30 characters. A null value passes, so this
        /// annotation alone doesn't make the field required.
        /// </summary>
        [System.ComponentModel.DataAnnotations.StringLengthAttribute(30, MinimumLength = 1)]
        public string matricula { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtReintegr/v02_05_00")]
    public class eSocialEvtReintegr : IeSocialEvtReintegr
    {
        public GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }

        /// <summary>
        /// XmlSerializer calls ShouldSerialize{Property} before writing each element, so ideEvento
        /// is written only when TemConteudo returns true for it. The other ShouldSerialize methods
        /// that call TemConteudo below work the same way.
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

        public TIdeVinculoNisObrig ideVinculo { get; set; }

        public bool ShouldSerializeideVinculo()
        {
            return Util.SerializacaoHelper.TemConteudo(this.ideVinculo);
        }

        /// <summary>
        /// Id is written as an attribute of evtReintegr, not as a child element. It has no
        /// ShouldSerialize method, so a null Id is simply left out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(DataType = "ID")]
        public string Id { get; set; }

        public eSocialEvtReintegrInfoReintegr infoReintegr { get; set; }

        public bool ShouldSerializeinfoReintegr()
        {
            return Util.SerializacaoHelper.TemConteudo(this.infoReintegr);
        }

        /// <summary>
        /// Every child is created up front so callers can fill nested fields without null checks.
        /// Whether each child reaches the XML is decided by the ShouldSerialize methods above.
        /// </summary>
        public eSocialEvtReintegr()
        {
            this.ideEvento = new GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab();
            this.ideEmpregador = new GARMETIX.eSocial.Layouts.Comuns.TEmpregador();
            this.ideVinculo = new TIdeVinculoNisObrig();
            this.infoReintegr = new eSocialEvtReintegrInfoReintegr();
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtReintegr/v02_05_00")]
    public class eSocialEvtReintegrInfoReintegr : IeSocialEvtReintegrInfoReintegr
    {
        /// <summary>
        /// sbyte.MinValue marks "not set". A fresh instance omits tpReint, while a value of 0 is
        /// written. Assigning -128 would also omit it.
        /// </summary>
        public sbyte tpReint { get; set; } = sbyte.MinValue;

        public bool ShouldSerializetpReint()
        {
            return this.tpReint != sbyte.MinValue;
        }

        public string nrProcJud { get; set; }

        public string nrLeiAnistia { get; set; }

        /// <summary>
        /// DataType "date" writes only the calendar day, such as 2019-03-05, and drops the time.
        /// The property defaults to DateTime.MinValue, which ShouldSerializedtEfetRetorno treats as
        /// unset.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtEfetRetorno { get; set; }

        public bool ShouldSerializedtEfetRetorno()
        {
            return this.dtEfetRetorno != System.DateTime.MinValue;
        }

        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtEfeito { get; set; }

        public bool ShouldSerializedtEfeito()
        {
            return this.dtEfeito != System.DateTime.MinValue;
        }

        public string indPagtoJuizo { get; set; }
    }

    /// <summary>
    /// This is the root of the S2298 document. XmlRoot names the document element eSocial in the
    /// evtReintegr namespace, and its only child is evtReintegr.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtReintegr/v02_05_00")]
    [System.Xml.Serialization.XmlRootAttribute("eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtReintegr/v02_05_00", IsNullable = false)]
    public class S2298 : EventoBase, IeSocial, IEventoEsocial, IS2298
    {
        public eSocialEvtReintegr evtReintegr { get; set; }

        /// <summary>
        /// The event is created here, so a new S2298 already holds the full tree of empty children
        /// built by the eSocialEvtReintegr constructor.
        /// </summary>
        public S2298()
        {
            this.evtReintegr = new eSocialEvtReintegr();
        }
    }
}
