/*
 * Contract holding a string, nrProc, and two sbyte codes, origRetif and tpProc.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamentoInfoRetif
    {
        string nrProc { get; set; }
        sbyte origRetif { get; set; }
        sbyte tpProc { get; set; }
    }
}
