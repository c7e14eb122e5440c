using System;
using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrab : IeSocialEvtAdmissaoVinculoInfoRegimeTrab
    {
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista infoCeletista { get; set; }
        //---------------------------------------------------------
        public bool ShouldSerializeinfoCeletista()
        {
            return (infoCeletista.dtAdm != DateTime.MinValue);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeinfoEstatutario()
        {
            return (infoEstatutario.indProvim != int.MinValue);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrab()
        {
            infoCeletista = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista();
            infoEstatutario = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario();
        }
        //---------------------------------------------------------
    }
}
