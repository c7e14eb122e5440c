/*
 * Declares one read-write string property, nrProc.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface ITDadosRubricaIdeProcessoFGTS
    {
        string nrProc { get; set; }
    }
}
