/*
 * Declares the sibling members inclusao, alteracao and exclusao. Nothing here limits how many are
 * populated.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface IeSocialEvtTabRubricaInfoRubrica
    {
        eSocialEvtTabRubricaInfoRubricaInclusao inclusao { get; set; }
        eSocialEvtTabRubricaInfoRubricaAlteracao alteracao { get; set; }
        eSocialEvtTabRubricaInfoRubricaExclusao exclusao { get; set; }
    }
}
