/*
 * Declares inclusao, alteracao and exclusao side by side. How many of them may be set is not
 * checked here.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface IeSocialEvtTabEstabInfoEstab
    {
        eSocialEvtTabEstabInfoEstabInclusao inclusao { get; set; }
        eSocialEvtTabEstabInfoEstabAlteracao alteracao { get; set; }
        eSocialEvtTabEstabInfoEstabExclusao exclusao { get; set; }
    }
}
