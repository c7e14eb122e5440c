/*
 * Declares get/set contracts for the employer registration event of layout 02.05.00. The root
 * exposes evtInfoEmpregador, and the T-prefixed groups below describe validity period, employer
 * data, contact, exemption certificate, complementary situation, public-body data with its entity
 * sub-block, international-organisation data and the software-house list. Each interface types its
 * nested members with the matching concrete T class, so implementations are tied to those classes.
 */
namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1000 {
    
    /// <summary>
    /// IS1000 and IeSocial at the end of this namespace declare the same member, so one class can
    /// implement both.
    /// </summary>
    public interface IS1000 {
        
        eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }
    }
    
    /// <summary>
    /// iniValid and fimValid are strings rather than dates, so no date format is enforced here.
    /// </summary>
    public interface ITIdePeriodo {
        
        string fimValid { get; set; }
        
        string iniValid { get; set; }
    }
    
    /// <summary>
    /// The indicator members mix types: indConstr, indCoop, indDesFolha and indOptRegEletron are
    /// int, while indEntEd and indEtt are strings. softwareHouse is a list, and each other group is
    /// a single object.
    /// </summary>
    public interface ITInfoEmpregador {
        
        string classTrib { get; set; }
        
        TInfoEmpregadorContato contato { get; set; }
        
        TInfoEmpregadorDadosIsencao dadosIsencao { get; set; }
        
        int indConstr { get; set; }
        
        int indCoop { get; set; }
        
        int indDesFolha { get; set; }
        
        string indEntEd { get; set; }
        
        string indEtt { get; set; }
        
        int indOptRegEletron { get; set; }
        
        TInfoEmpregadorInfoComplementares infoComplementares { get; set; }
        
        TInfoEmpregadorInfoOP infoOP { get; set; }
        
        TInfoEmpregadorInfoOrgInternacional infoOrgInternacional { get; set; }
        
        string natJurid { get; set; }
        
        string nmRazao { get; set; }
        
        string nrRegEtt { get; set; }
        
        System.Collections.Generic.List<TInfoEmpregadorSoftwareHouse> softwareHouse { get; set; }
    }
    
    public interface ITInfoEmpregadorContato {
        
        string cpfCtt { get; set; }
        
        string email { get; set; }
        
        string foneCel { get; set; }
        
        string foneFixo { get; set; }
        
        string nmCtt { get; set; }
    }
    
    /// <summary>
    /// All four dates are non-nullable DateTime, so an unset one reads as DateTime.MinValue rather
    /// than null.
    /// </summary>
    public interface ITInfoEmpregadorDadosIsencao {
        
        System.DateTime dtDou { get; set; }
        
        System.DateTime dtEmisCertif { get; set; }
        
        System.DateTime dtProtRenov { get; set; }
        
        System.DateTime dtVencCertif { get; set; }
        
        string ideMinLei { get; set; }
        
        string nrCertif { get; set; }
        
        string nrProtRenov { get; set; }
        
        string pagDou { get; set; }
    }
    
    public interface ITInfoEmpregadorInfoComplementares {
        
        TInfoEmpregadorInfoComplementaresSituacaoPF situacaoPF { get; set; }
        
        TInfoEmpregadorInfoComplementaresSituacaoPJ situacaoPJ { get; set; }
    }
    
    public interface ITInfoEmpregadorInfoComplementaresSituacaoPF {
        
        int indSitPF { get; set; }
    }
    
    public interface ITInfoEmpregadorInfoComplementaresSituacaoPJ {
        
        int indSitPJ { get; set; }
    }
    
    public interface ITInfoEmpregadorInfoOP {
        
        TInfoEmpregadorInfoOPInfoEFR infoEFR { get; set; }
        
        TInfoEmpregadorInfoOPInfoEnte infoEnte { get; set; }
        
        string nrSiafi { get; set; }
    }
    
    public interface ITInfoEmpregadorInfoOPInfoEFR {
        
        string cnpjEFR { get; set; }
        
        string ideEFR { get; set; }
    }
    
    /// <summary>
    /// subteto is an int indicator, and vrSubteto holds the amount.
    /// </summary>
    public interface ITInfoEmpregadorInfoOPInfoEnte {
        
        string codMunic { get; set; }
        
        string indRPPS { get; set; }
        
        string nmEnte { get; set; }
        
        int subteto { get; set; }
        
        string uf { get; set; }
        
        /// <summary>
        /// MarshalAs Currency on both accessors makes COM interop pass the decimal as an OLE
        /// CURRENCY, a 64-bit integer scaled by 10,000. For example, 1234.5 travels as 12345000,
        /// and digits beyond the fourth decimal place cannot be represented.
        /// </summary>
        decimal vrSubteto {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)]
            get;
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)]
            set;
        }
    }

    /// <summary>
    /// indAcordoIsenMulta is a plain int, so it reads as 0 when unset.
    /// </summary>
    public interface ITInfoEmpregadorInfoOrgInternacional {
        
        int indAcordoIsenMulta { get; set; }
    }
    
    public interface ITInfoEmpregadorSoftwareHouse {
        
        string cnpjSoftHouse { get; set; }
        
        string email { get; set; }
        
        string nmCont { get; set; }
        
        string nmRazao { get; set; }
        
        string telefone { get; set; }
    }
    
    public interface IeSocial {
        
        eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }
    }
}
