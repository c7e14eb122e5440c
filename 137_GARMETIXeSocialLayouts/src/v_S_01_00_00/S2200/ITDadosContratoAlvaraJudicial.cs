/*
 * Declares one read-write string property, nrProcJud.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITDadosContratoAlvaraJudicial
    {
        string nrProcJud { get; set; }
    }
    
}
