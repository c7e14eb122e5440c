// Layout v_S_01_00_00 of event S2306: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306
{
    /// <summary>
    /// Defines classes of the S-2306 change event for the evtTSVAltContr namespace, each mapped by
    /// XmlSerializer as an anonymous type under InfoComplementares. The two classes that carry
    /// tpRegPrev start it at int.MinValue and pair it with a ShouldSerialize method, so the number
    /// reaches the XML only after a caller assigns it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
    {
        public string cnpjAgntInteg { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet
    {
        public string indRemunCargo { get; set; }

        /// <summary>
        /// An int can't be null, so int.MinValue marks it as not set. Left alone,
        /// ShouldSerializetpRegPrev returns false and no tpRegPrev element is written. Assigning 1
        /// makes the method return true and writes the value. The sentinel value itself can never
        /// be sent.
        /// </summary>
        public int tpRegPrev { get; set; } = int.MinValue;

        public bool ShouldSerializetpRegPrev()
        {
            return this.tpRegPrev != int.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtTSVAltContr/v_S_01_00_00")]
    public class eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido : IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido
    {
        /// <summary>
        /// This follows the same sentinel rule as MandElet. The two classes are separate, so
        /// setting one leaves the other at int.MinValue.
        /// </summary>
        public int tpRegPrev { get; set; } = int.MinValue;

        public bool ShouldSerializetpRegPrev()
        {
            return this.tpRegPrev != int.MinValue;
        }
    }
}
