// Layout ver02_05_00 of event S2399: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2399
{
    /// <summary>
    /// Same shape as the S2299 quarantine class, but written in the evtTSVTermino namespace.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoQuarentena : IeSocialEvtTSVTerminoInfoTSVTerminoQuarentena
    {
        /// <summary>
        /// The date is written without its time part. A value left at DateTime.MinValue is omitted
        /// by ShouldSerializedtFimQuar.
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
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        /// <summary>
        /// sbyte.MinValue means unset, so a new instance writes no grauExp element, while 0 is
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
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVTermino/v02_05_00")]
    public class eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples : IeSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
    {
        /// <summary>
        /// indSimples is written only once it has been assigned a value other than sbyte.MinValue.
        /// Assigning -128 would still leave it out.
        /// </summary>
        public sbyte indSimples { get; set; } = sbyte.MinValue;

        public bool ShouldSerializeindSimples()
        {
            return this.indSimples != sbyte.MinValue;
        }
    }
}
