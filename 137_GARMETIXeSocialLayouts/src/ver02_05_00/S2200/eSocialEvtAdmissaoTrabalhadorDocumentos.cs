using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2046.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.esocial.gov.br/schema/evt/evtAdmissao/v02_05_00")]
    public class eSocialEvtAdmissaoTrabalhadorDocumentos : IeSocialEvtAdmissaoTrabalhadorDocumentos
    {
        //---------------------------------------------------------
        public TCtps CTPS { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeCTPS()
        {
            return !string.IsNullOrWhiteSpace(CTPS.nrCtps);
        }
        //---------------------------------------------------------
        public TRic RIC { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeRIC()
        {
            return !string.IsNullOrWhiteSpace(RIC.nrRic);
        }
        //---------------------------------------------------------
        public TRg RG { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeRG()
        {
            return !string.IsNullOrWhiteSpace(RG.nrRg);
        }
        //---------------------------------------------------------
        public TRne RNE { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeRNE()
        {
            return !string.IsNullOrWhiteSpace(RNE.nrRne);
        }
        //---------------------------------------------------------
        public TOc OC { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeOC()
        {
            return !string.IsNullOrWhiteSpace(OC.nrOc);
        }
        //---------------------------------------------------------
        public TCnh CNH { get; set; }

        //---------------------------------------------------------
        public bool ShouldSerializeCNH()
        {
            return !string.IsNullOrWhiteSpace(CNH.nrRegCnh);
        }
        //---------------------------------------------------------
        public eSocialEvtAdmissaoTrabalhadorDocumentos()
        {
            CNH = new TCnh();
            OC = new TOc();
            RNE = new TRne();
            RG = new TRg();
            RIC = new TRic();
            CTPS = new TCtps();
        }
        //---------------------------------------------------------
    }
}
