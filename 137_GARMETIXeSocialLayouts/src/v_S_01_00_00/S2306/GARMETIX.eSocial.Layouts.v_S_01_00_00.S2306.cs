/*
 * Declares get/set contracts for an eSocial event that changes the contract of a worker without an
 * employment link. The event root combines the Comuns event and employer identification, the
 * worker key in ideTrabSemVinculo, and infoTSVAlteracao. infoTSVAlteracao carries the change date
 * and the changed complementary data: position, remuneration, assignment, mandate and internship.
 * Nested members are typed with concrete classes, so these interfaces fix names and types only.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306
{
    
    /// <summary>
    /// IS2306 and IeSocial declare the same single property, so one class can satisfy both.
    /// </summary>
    public interface IS2306
    {
        
        eSocialEvtTSVAltContr evtTSVAltContr { get; set; }
    }
        
    public interface IeSocial
    {
        
        eSocialEvtTSVAltContr evtTSVAltContr { get; set; }
    }
    
    public interface IeSocialEvtTSVAltContr
    {
        string Id { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }
        
        eSocialEvtTSVAltContrIdeTrabSemVinculo ideTrabSemVinculo { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracao infoTSVAlteracao { get; set; }
    }
    
    /// <summary>
    /// Identifies the worker by cpfTrab and codCateg only. The S2399 counterpart adds nisTrab.
    /// </summary>
    public interface IeSocialEvtTSVAltContrIdeTrabSemVinculo
    {
        string codCateg { get; set; }
        
        string cpfTrab { get; set; }
    }
    
    /// <summary>
    /// dtAlteracao is a non-nullable DateTime, so an unset date reads as DateTime.MinValue, not
    /// null.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracao
    {
        System.DateTime dtAlteracao { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares infoComplementares { get; set; }
    }

    /// <summary>
    /// infoTrabCedido is typed with a local class that exposes only tpRegPrev, unlike the S2300
    /// start event, which uses Comuns.TCessaoTrab. remuneracao uses the same Comuns.TRemun as
    /// S2300.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    {
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao cargoFuncao { get; set; }

        GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido infoTrabCedido { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet infoMandElet { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario infoEstagiario { get; set; }
    }

    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
    {
        string nmCargo { get; set; }

        string CBOCargo { get; set; }

        string nmFuncao { get; set; }

        string CBOFuncao { get; set; }
    }
    
    /// <summary>
    /// Has the same members as the S2300 internship group, but its nested members are typed with
    /// this namespace's classes, so instances cannot be swapped between the two events.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
    {
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
        
        string areaAtuacao { get; set; }
        
        System.DateTime dtPrevTerm { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }
        
        string natEstagio { get; set; }
        
        sbyte nivEstagio { get; set; }
        
        string nrApol { get; set; }
        
        eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
    }
    
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
    {        
        string cnpjAgntInteg { get; set; }
    }
    
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
    {
        string bairro { get; set; }
        
        string cep { get; set; }
        
        string cnpjInstEnsino { get; set; }
        
        string codMunic { get; set; }
        
        string dscLograd { get; set; }
        
        string nmRazao { get; set; }
        
        string nrLograd { get; set; }
        
        string uf { get; set; }
    }
    
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        string cpfSupervisor { get; set; }
    }

    /// <summary>
    /// tpRegPrev is an int here, while the S2300 group of the same name uses sbyte.
    /// </summary>
    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoMandElet
    {            
        string indRemunCargo { get; set; }
        
        int tpRegPrev { get; set; }
    }

    public interface IeSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoTrabCedido
    {                    
        int tpRegPrev { get; set; }
    }
}
