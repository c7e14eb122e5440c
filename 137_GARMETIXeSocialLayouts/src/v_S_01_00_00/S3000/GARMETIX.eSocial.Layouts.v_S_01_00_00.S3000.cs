/*
 * Declares get/set contracts for an eSocial exclusion event. The event pairs its own ideEvento
 * group, not the shared Comuns one, with infoExclusao. infoExclusao names the event type and
 * receipt number, plus optional worker and payroll identification.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000
{
    
    public interface IS3000
    {
        eSocialEvtExclusao evtExclusao { get; set; }
    }
        
    public interface IeSocial
    {
        
        eSocialEvtExclusao evtExclusao { get; set; }
    }
    
    public interface IeSocialEvtExclusao
    {
        string Id { get; set; }
        
        GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador { get; set; }
        
        eSocialEvtExclusaoIdeEvento ideEvento { get; set; }
        
        eSocialEvtExclusaoInfoExclusao infoExclusao { get; set; }
    }

    /// <summary>
    /// This event uses its own procEmi, tpAmb and verProc group instead of the shared
    /// Comuns.TIdeEveTrab that the other events use.
    /// </summary>
    public interface IeSocialEvtExclusaoIdeEvento
    {
        sbyte procEmi { get; set; }
        
        sbyte tpAmb { get; set; }
        
        string verProc { get; set; }
        
    }
    
    /// <summary>
    /// tpEvento and nrRecEvt are strings. ideFolhaPagto and ideTrabalhador are references and can
    /// be left null.
    /// </summary>
    public interface IeSocialEvtExclusaoInfoExclusao
    {
        eSocialEvtExclusaoInfoExclusaoIdeFolhaPagto ideFolhaPagto { get; set; }
        
        eSocialEvtExclusaoInfoExclusaoIdeTrabalhador ideTrabalhador { get; set; }
        
        string nrRecEvt { get; set; }
        
        string tpEvento { get; set; }
    }

    /// <summary>
    /// perApur is a string, so its format is whatever the caller writes. indApuracao is an sbyte.
    /// </summary>
    public interface IeSocialEvtExclusaoInfoExclusaoIdeFolhaPagto
    {        
        sbyte indApuracao { get; set; }
        
        string perApur { get; set; }
    }
    
    public interface IeSocialEvtExclusaoInfoExclusaoIdeTrabalhador
    {
        string cpfTrab { get; set; }
    }
}
