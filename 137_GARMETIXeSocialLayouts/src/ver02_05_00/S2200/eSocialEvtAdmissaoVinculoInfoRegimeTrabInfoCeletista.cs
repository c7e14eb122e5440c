using System;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
    {
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute(DataType = "date")]
        public DateTime dtAdm { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte tpAdmissao { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte indAdmissao { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte tpRegJor { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte natAtividade { get; set; }
        //---------------------------------------------------------
        [RegularExpression(@"\d{1,2}")]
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

        //---------------------------------------------------------
        public bool ShouldSerializedtBase()
        {
            return (_dtBase >= 1 && _dtBase <= 12);
        }
        //---------------------------------------------------------
        [RegularExpression(@"\d{8,14}")]
        public string cnpjSindCategProf { get; set; }
        //---------------------------------------------------------
        public TFgts FGTS { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario trabTemporario { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializetrabTemporario()
        {
            return trabTemporario.hipLeg !=  int.MinValue;
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeaprend()
        {
            return !string.IsNullOrWhiteSpace(aprend.nrInsc);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista()
        {
            aprend = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend();
            trabTemporario = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario();
            FGTS = new TFgts();
        }
        //---------------------------------------------------------
    }
}
