/*
 * Declares get/set contracts for the groups nested under an eSocial rescission block: item details
 * at two levels, the exposure and Simples indicators, an intermittent-work code, multiple-link
 * data and two kinds of court-process reference. Nothing here holds logic; the interfaces only fix
 * property names and types. Where a member is a nested group, it is typed with a concrete class of
 * this namespace or of Comuns rather than with another of these interfaces, so an implementer must
 * use those classes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    /// <summary>
    /// This is the item detail reached through ideADC and idePeriodo, and it has no vrUnit. Its
    /// amounts are non-nullable decimals, so an unset amount reads as 0 rather than null.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
    {
        string codRubr { get; set; }
        
        decimal fatorRubr { get; set; }
        
        string ideTabRubr { get; set; }
        
        decimal qtdRubr { get; set; }
        
        decimal vrRubr { get; set; }
    }
    
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
    {
        sbyte grauExp { get; set; }
    }
    
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    {
        sbyte indSimples { get; set; }
    }
    
    /// <summary>
    /// Groups item details by codLotacao and by the tpInsc/nrInsc pair. detVerbas can hold many
    /// entries, while infoAgNocivo and infoSimples are single objects.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
    {
        string codLotacao { get; set; }
        
        System.Collections.Generic.List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas { get; set; }
        
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo infoAgNocivo { get; set; }
        
        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples infoSimples { get; set; }
        
        string nrInsc { get; set; }
        
        sbyte tpInsc { get; set; }
    }
    
    /// <summary>
    /// Has the same members as the ideADC detail above, plus vrUnit.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
    {
        string codRubr { get; set; }
        
        decimal fatorRubr { get; set; }
        
        string ideTabRubr { get; set; }
        
        decimal qtdRubr { get; set; }
        
        decimal vrRubr { get; set; }
        
        decimal vrUnit { get; set; }
    }
    
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
    {
        sbyte grauExp { get; set; }
    }
    
    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
    {
        sbyte indSimples { get; set; }
    }

    public interface IeSocialEvtDesligInfoDesligVerbasRescDmDevInfoTrabInterm
    {
        string codConv { get; set; }
    }
    
    /// <summary>
    /// indMV is paired with a list typed with the shared Comuns.TRemunOutrasEmpresas.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescInfoMV
    {
        sbyte indMV { get; set; }

        System.Collections.Generic.List<GARMETIX.eSocial.Layouts.Comuns.TRemunOutrasEmpresas> remunOutrEmpr { get; set; }
    }

    public interface IeSocialEvtDesligInfoDesligVerbasRescProcCS
    {        
        string nrProcJud { get; set; }
    }
    
    /// <summary>
    /// nrProcJud and codSusp are strings, so their text is kept as given. tpTrib is an sbyte and
    /// must fit in -128..127.
    /// </summary>
    public interface IeSocialEvtDesligInfoDesligVerbasRescProcJudTrab
    {
        string codSusp { get; set; }
        
        string nrProcJud { get; set; }
        
        sbyte tpTrib { get; set; }
    }
}
