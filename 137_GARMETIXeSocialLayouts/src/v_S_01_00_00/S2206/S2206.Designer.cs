namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    #region Usings

    using System;
    using System.Xml.Serialization;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;

    #endregion

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrab : IeSocialEvtAltContratualAltContratualInfoRegimeTrab
    {
        [XmlIgnore]
        public bool PrintInfoCeletista { get; set; }

        [XmlIgnore]
        public bool PrintInfoEstatutario { get; set; }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista infoCeletista { get; set; }

        public bool ShouldSerializeinfoCeletista() 
        {
            return PrintInfoCeletista;
        }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }

        public bool ShouldSerializeinfoEstatutario() 
        {
            return PrintInfoEstatutario;
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrab()
        {
            infoEstatutario = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario();
            infoCeletista = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista : IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
    {
        public sbyte tpRegJor { get; set; }

        public sbyte natAtividade { get; set; }

        [RegularExpression("\\d{1,2}")]
        private int _dtBase = int.MinValue;

        public int dtBase
        {
            get
            {
                return _dtBase;
            }
            set
            {
                _dtBase = value;
            }
        }

        public bool ShouldSerializedtBase() 
        {
            return _dtBase >= 1 && _dtBase <= 12;
        }

        /// <remarks/>
        public string cnpjSindCategProf { get; set; }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp trabTemp { get; set; }

        public bool ShouldSerializetrabTemp() 
        {
            return !string.IsNullOrWhiteSpace(trabTemp.justProrr);
        }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }

        public bool ShouldSerializeaprend() 
        {
            return !string.IsNullOrWhiteSpace(aprend.nrInsc) && aprend.tpInsc > 0;
        }

        public eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista()
        {
            aprend = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend();
            trabTemp = new eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp();

        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    public class eSocialEvtAltContratualAltContratualVinculo : IeSocialEvtAltContratualAltContratualVinculo
    {
        /// <remarks/>
        public sbyte tpRegPrev { get; set; }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoRegimeTrab infoRegimeTrab { get; set; }

        /// <remarks/>
        public eSocialEvtAltContratualAltContratualInfoContrato infoContrato { get; set; }

        public bool ShouldSerializeinfoRegimeTrab()
        {
            return infoRegimeTrab.PrintInfoCeletista || infoRegimeTrab.PrintInfoEstatutario;
        }

        public eSocialEvtAltContratualAltContratualVinculo()
        {
            infoContrato = new eSocialEvtAltContratualAltContratualInfoContrato();
            infoRegimeTrab = new eSocialEvtAltContratualAltContratualInfoRegimeTrab();
        }
    }

    /// <remarks/>
    [GeneratedCodeAttribute("System.Xml", "4.7.2558.0")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00")]
    [XmlRootAttribute(ElementName = "eSocial", Namespace = "http://www.esocial.gov.br/schema/evt/evtAltContratual/v_S_01_00_00", IsNullable = false)]
    public class S2206 : EventoBase, IeSocial, IEventoEsocial, IS2206
    {
        /// <remarks/>
        public eSocialEvtAltContratual evtAltContratual { get; set; }

        public S2206()
        {
            evtAltContratual = new eSocialEvtAltContratual();
        }
    }
}
