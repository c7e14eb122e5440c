// Layout ver02_05_00 of event S2200: the classes its interfaces name, written in the element order of the event XML.
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    /// <summary>
    /// Declares the small leaf classes of the admission event for XmlSerializer. Most hold one
    /// string (nrProcJud, cnpjSindTrab, observacao, trabAposent, cpfTrabSubst), two hold tpInsc
    /// with nrInsc, and one holds dtDeslig. None has constructors or child objects, so each member
    /// starts at its type default, and the ShouldSerialize methods turn those defaults into absent
    /// elements.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoAlvaraJudicial : ITDadosContratoAlvaraJudicial
    {
        /// <summary>
        /// There is no ShouldSerialize method here: a null nrProcJud is omitted, while any other
        /// value, even an empty string, is written.
        /// </summary>
        public string nrProcJud { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoFiliacaoSindical : ITDadosContratoFiliacaoSindical
    {
        public string cnpjSindTrab { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = false, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class TDadosContratoObservacoes : ITDadosContratoObservacoes
    {
        public string observacao { get; set; }
    }

    /// <summary>
    /// trabAposent is text rather than a number or bool, so the value is written exactly as set.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhadorAposentadoria : IeSocialEvtAdmissaoTrabalhadorAposentadoria
    {
        public string trabAposent { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoDesligamento : IeSocialEvtAdmissaoVinculoDesligamento
    {
        /// <summary>
        /// Serialized as a date only, with no time part.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtDeslig { get; set; }

        /// <summary>
        /// default(DateTime) equals DateTime.MinValue, so a dtDeslig that was never assigned makes
        /// this false and no element is written.
        /// </summary>
        public bool ShouldSerializedtDeslig()
        {
            return this.dtDeslig != System.DateTime.MinValue;
        }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    {
        public byte tpInsc { get; set; }

        /// <summary>
        /// Zero is the unset marker: tpInsc 0 is omitted and 1 to 255 are written, while the string
        /// nrInsc is omitted only when null.
        /// </summary>
        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }
    }

    /// <summary>
    /// Same members and serialization rules as
    /// eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend, kept as its own class for this
    /// position in the XML.
    /// </summary>
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
    {
        public byte tpInsc { get; set; }

        public bool ShouldSerializetpInsc()
        {
            return this.tpInsc > 0;
        }

        public string nrInsc { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
    {
        /// <summary>
        /// Unlike cpfTrab in evtAltCadastral, no digit pattern is attached to cpfTrabSubst.
        /// </summary>
        public string cpfTrabSubst { get; set; }
    }

    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
    {
        public string nrProcJud { get; set; }
    }
}
