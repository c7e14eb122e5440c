using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
    {
        //---------------------------------------------------------
        [RegularExpression("\\d")]
        private int _hipLeg = int.MinValue;
        public int hipLeg 
        {
            get
            {
                return _hipLeg;
            }
            set
            {
                _hipLeg = value;
            }
        }
        //---------------------------------------------------------
        [StringLength(999, MinimumLength = 3)]
        public string justContr { get; set; }
        //---------------------------------------------------------
        [RegularExpression("\\d")]
        private int _tpInclContr = int.MinValue;
        public int tpInclContr 
        {
            get
            {
                return _tpInclContr;
            }
            set
            {
                _tpInclContr = value;
            }
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ ideTomadorServ { get; set; }
        //---------------------------------------------------------
        [System.Xml.Serialization.XmlElementAttribute("ideTrabSubstituido", typeof(eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido))]
        public List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido> ideTrabSubstituido { get; set; }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario()
        {
            ideTrabSubstituido = new List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido>();
            ideTomadorServ = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ();
        }
    }
}
