/*
 * Declares one read-write string property, nrInsc.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005
{
    public interface ITDadosEstabInfoTrabInfoAprInfoEntEduc
    {
        string nrInsc { get; set; }
    }
}
