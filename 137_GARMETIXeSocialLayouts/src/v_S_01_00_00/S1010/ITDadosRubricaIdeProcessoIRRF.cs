/*
 * Declares codSusp and nrProc, which is the CP variant without its two ints.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010
{
    public interface ITDadosRubricaIdeProcessoIRRF
    {
        string codSusp { get; set; }
        string nrProc { get; set; }
    }
}
