/*
 * Declares codSusp, codTerc and nrProcJud as read-write string properties.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface ITDadosLotacaoFpasLotacaoProcJudTerceiro
    {
        string codSusp { get; set; }
        string codTerc { get; set; }
        string nrProcJud { get; set; }
    }
}
