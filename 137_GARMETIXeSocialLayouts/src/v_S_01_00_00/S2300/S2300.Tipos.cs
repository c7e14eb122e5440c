// Layout v_S_01_00_00 of event S2300: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300
{
    /// <summary>
    /// Defines classes of the S-2300 event that XmlSerializer maps to anonymous types in the
    /// evtTSVInicio namespace: two one-string classes under InfoEstagiario, the Termino date holder
    /// and the worker contact pair. Their values are plain properties. Termino is the only one with
    /// a ShouldSerialize check, so an unset date drops out of the XML. XmlSerializer already skips
    /// null strings.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
    {
        /// <summary>
        /// This is a plain string with no ShouldSerialize method. XmlSerializer leaves the element
        /// out while the value is null, but an empty string is still written as an empty element.
        /// </summary>
        public string cnpjAgntInteg { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio : IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        public string cpfSupervisor { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicioInfoTSVInicioTermino : IeSocialEvtTSVInicioInfoTSVInicioTermino
    {
        /// <summary>
        /// DataType "date" makes XmlSerializer write only the calendar part in yyyy-MM-dd form and
        /// drop the time of day.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public System.DateTime dtTerm { get; set; }

        /// <summary>
        /// XmlSerializer finds this method by naming convention before it writes dtTerm. A DateTime
        /// left at its default equals DateTime.MinValue, so a Termino that is never given a date
        /// writes no dtTerm element.
        /// </summary>
        public bool ShouldSerializedtTerm()
        {
            return this.dtTerm != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVInicio/v_S_01_00_00")]
    public class eSocialEvtTSVInicioTrabalhadorContato : IeSocialEvtTSVInicioTrabalhadorContato
    {
        /// <summary>
        /// This has the same null rule as the strings above: a null fonePrinc or emailPrinc is
        /// omitted independently of the other.
        /// </summary>
        public string fonePrinc { get; set; }

        public string emailPrinc { get; set; }
    }

    /// <summary>
    /// The S-2300 root is queued with the other events, so it answers as one (its members come
    /// from EventoBase).
    /// </summary>
    public partial class S2300 : IEventoEsocial
    {
    }
}
