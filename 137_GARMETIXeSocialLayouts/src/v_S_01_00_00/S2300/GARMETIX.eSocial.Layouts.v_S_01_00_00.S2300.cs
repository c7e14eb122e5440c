/*
 * Declares get/set contracts for the whole data tree of an eSocial event that starts a worker
 * without an employment link. The root holds the Id, employer and event identification from
 * Comuns, plus two branches: trabalhador for personal data, and infoTSVInicio for the contract
 * with its leave, end date and complementary details. Each nested member is typed with a concrete
 * class of this namespace or of Comuns, so these interfaces describe shape only and leave
 * construction, validation and serialization to those classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300
{
    
    /// <summary>
    /// IS2300 and IeSocial declare the same single property, so one class can implement both
    /// through one evtTSVInicio member.
    /// </summary>
    public interface IS2300
    {
        
        eSocialEvtTSVInicio evtTSVInicio { get; set; }
    }
        
    public interface IeSocial
    {
        
        eSocialEvtTSVInicio evtTSVInicio { get; set; }
    }
    
    /// <summary>
    /// This is the root of the event tree. Id is a plain string, and the two identification groups
    /// reuse Comuns types that other events share.
    /// </summary>
    public interface IeSocialEvtTSVInicio
    {
        string Id { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TIdeEveTrab ideEvento { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicio infoTSVInicio { get; set; }
        
        eSocialEvtTSVInicioTrabalhador trabalhador { get; set; }
    }
    
    /// <summary>
    /// dtInicio is a non-nullable DateTime, so an unset start reads as DateTime.MinValue.
    /// afastamento, infoComplementares and termino are reference-typed and can hold null.
    /// natAtividade is an sbyte, while codCateg, cadIni and matricula are strings.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicio
    {
        eSocialEvtTSVInicioInfoTSVInicioAfastamento afastamento { get; set; }
        
        string cadIni { get; set; }
        
        string matricula { get; set; }
        
        string codCateg { get; set; }
        
        System.DateTime dtInicio { get; set; }
        
        string nrProcTrab { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementares infoComplementares { get; set; }
        
        sbyte natAtividade { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioTermino termino { get; set; }
    }
    
    public interface IeSocialEvtTSVInicioInfoTSVInicioAfastamento
    {        
        string codMotAfast { get; set; }
        
        System.DateTime dtIniAfast { get; set; }
    }
    
    /// <summary>
    /// This group mixes local classes for cargoFuncao, fgts and infoEstagiario with Comuns types
    /// for infoTrabCedido and remuneracao. The S2306 counterpart types infoTrabCedido with its own
    /// local class instead.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementares
    {        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao cargoFuncao { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts fgts { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario infoEstagiario { get; set; }

        GARMETIX.eSocial.Layouts.Comuns.TCessaoTrab infoTrabCedido { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TRemun remuneracao { get; set; }
    }

    /// <summary>
    /// Both CBO codes are strings, so any leading zeros are kept.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
    {
        string nmCargo { get; set; }

        string CBOCargo { get; set; }

        string nmFuncao { get; set; }

        string CBOFuncao { get; set; }
    }

    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresFgts
    {
        System.DateTime dtOpcFGTS { get; set; }
    }
    
    /// <summary>
    /// Only tpInsc and tpRegTrab are Nullable&lt;int&gt;, so they alone can hold no value.
    /// categOrig and tpRegPrev are plain int and default to 0.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
    {
        int categOrig { get; set; }
        
        System.Nullable<int> tpInsc { get; set; }
        
        string nrInsc { get; set; }
        
        System.DateTime dtAdmOrig { get; set; }
        
        string matricOrig { get; set; }
        
        System.Nullable<int> tpRegTrab { get; set; }
        
        int tpRegPrev { get; set; }
    }
    
    /// <summary>
    /// dtPrevTerm cannot be null. nivEstagio is an sbyte while natEstagio is a string, so the two
    /// codes are set differently.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
    {        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao ageIntegracao { get; set; }
        
        string areaAtuacao { get; set; }
        
        System.DateTime dtPrevTerm { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino instEnsino { get; set; }
        
        string natEstagio { get; set; }
        
        sbyte nivEstagio { get; set; }
        
        string nrApol { get; set; }
        
        eSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio supervisorEstagio { get; set; }
    }
    
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
    {        
        string cnpjAgntInteg { get; set; }
    }
    
    /// <summary>
    /// Every address member is a string, so cep and codMunic keep their leading zeros; a cep
    /// beginning with 0 is not shortened as it would be in a numeric type.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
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
    
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
    {
        string cpfSupervisor { get; set; }
    }
    
    /// <summary>
    /// tpRegTrab and tpRegPrev are sbytes here, whereas the S2306 group of the same name declares
    /// tpRegPrev as int. A value copied between the two must fit in -128..127.
    /// </summary>
    public interface IeSocialEvtTSVInicioInfoTSVInicioInfoComplementaresInfoMandElet
    {        
        string indRemunCargo { get; set; }
        
        sbyte tpRegTrab { get; set; }
        
        sbyte tpRegPrev { get; set; }
    }
    
    public interface IeSocialEvtTSVInicioInfoTSVInicioTermino
    {
        System.DateTime dtTerm { get; set; }
    }
    
    /// <summary>
    /// Holds the worker's identity: cpfTrab as a string, dependants as a list of
    /// Comuns.TDependente, and nested contact, address, disability and birth groups. estCiv and
    /// racaCor are sbytes, while grauInstr and sexo are strings.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhador
    {
        eSocialEvtTSVInicioTrabalhadorContato contato { get; set; }
        
        string cpfTrab { get; set; }

        System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.TDependente> dependente { get; set; }

        eSocialEvtTSVInicioTrabalhadorEndereco endereco { get; set; }
        
        sbyte estCiv { get; set; }
        
        string grauInstr { get; set; }
        
        eSocialEvtTSVInicioTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        
        eSocialEvtTSVInicioTrabalhadorNascimento nascimento { get; set; }
        
        string nmSoc { get; set; }
        
        string nmTrab { get; set; }
        
        sbyte racaCor { get; set; }
        
        string sexo { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TTrabEstrang trabEstrangeiro { get; set; }
    }
    
    public interface IeSocialEvtTSVInicioTrabalhadorContato
    {        
        string fonePrinc { get; set; }

        string emailPrinc { get; set; }
    }

    public interface IeSocialEvtTSVInicioTrabalhadorDocumentos
    {
        GARMETIX.eSocial.Layouts.Comuns.TCnh CNH { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TCtps CTPS { get; set; }

        GARMETIX.eSocial.Layouts.Comuns.TOc OC { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TRg RG { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TRic RIC { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TRne RNE { get; set; }
    }

    /// <summary>
    /// brasil and exterior are two separate slots, each typed from Comuns. The interface itself
    /// does not enforce which one is filled.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorEndereco
    {
        GARMETIX.eSocial.Layouts.Comuns.TEnderecoBrasil brasil { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TEnderecoExterior exterior { get; set; }
    }
    
    /// <summary>
    /// Every indicator here is a string rather than a bool, and observacao sits alongside them as
    /// free text.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorInfoDeficiencia
    {
        string defAuditiva { get; set; }
        
        string defFisica { get; set; }
        
        string defIntelectual { get; set; }
        
        string defMental { get; set; }
        
        string defVisual { get; set; }
        
        string observacao { get; set; }
        
        string reabReadap { get; set; }
    }
      
    /// <summary>
    /// paisNac and paisNascto are strings, so country codes keep their leading zeros. dtNascto
    /// cannot be null.
    /// </summary>
    public interface IeSocialEvtTSVInicioTrabalhadorNascimento
    {
        System.DateTime dtNascto { get; set; }
        
        string paisNac { get; set; }
        
        string paisNascto { get; set; }
    }
}
