namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405
{
    public interface IeSocial
    {
        
        eSocialEvtCdBenefAlt evtCdBenefAlt { get; set; }
    }
    public interface IeSocialEvtCdBenefAltBeneficiarioNascimento
    {
        
        System.DateTime dtNascto { get; set; }
        
        string paisNac { get; set; }
        
        string paisNascto { get; set; }
    }
    

    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0")]
    [System.SerializableAttribute()]
    public enum TS_incFisMen {
        
        S,
        
        N,
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0")]
    [System.SerializableAttribute()]
    public enum TS_sexo {
        
        M,
        
        F,
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.esocial.gov.br/schema/evt/evtCdBenefAlt/v_S_01_00_00")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0")]
    [System.SerializableAttribute()]
    public enum TS_uf {
        
        AC,
        
        AL,
        
        AP,
        
        AM,
        
        BA,
        
        CE,
        
        DF,
        
        ES,
        
        GO,
        
        MA,
        
        MT,
        
        MS,
        
        MG,
        
        PA,
        
        PB,
        
        PR,
        
        PE,
        
        PI,
        
        RJ,
        
        RN,
        
        RS,
        
        RO,
        
        RR,
        
        SC,
        
        SP,
        
        SE,
        
        TO,
    }
}
