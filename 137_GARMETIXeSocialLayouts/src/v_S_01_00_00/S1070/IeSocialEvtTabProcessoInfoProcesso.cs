/*
 * Declares the sibling members inclusao, alteracao and exclusao, typed with concrete classes. How
 * many of them are set is not checked here.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface IeSocialEvtTabProcessoInfoProcesso
    {
        eSocialEvtTabProcessoInfoProcessoInclusao inclusao { get; set; }
        eSocialEvtTabProcessoInfoProcessoAlteracao alteracao { get; set; }
        eSocialEvtTabProcessoInfoProcessoExclusao exclusao { get; set; }
    }
    
}
