using System.ComponentModel.DataAnnotations;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ : IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
    {
        //--------------------------------------------------------
        [RegularExpression(@"\d")]
        public byte tpInsc { get; set; }
        //--------------------------------------------------------
        [RegularExpression(@"\d{8,15}")]
        public string nrInsc { get; set; }
        //--------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc ideEstabVinc { get; set; }
        //--------------------------------------------------------
        public bool ShouldSerializeideEstabVinc()
        {
            return !string.IsNullOrWhiteSpace(ideEstabVinc.nrInsc);
        }
        //--------------------------------------------------------
        public eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ()
        {
            ideEstabVinc = new eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc();
        }
        //--------------------------------------------------------
    }
}
