/*
 * Declares one read-write string property, nrProcJud.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoTrabInfoPCD
    {
        string nrProcJud { get; set; }
    }
}
