/*
 * Declares three strings, codTercs, codTercsSusp and fpas, plus an infoProcJudTerceiros list of
 * any length.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020
{
    public interface ITDadosLotacaoFpasLotacao
    {
        string codTercs { get; set; }
        string codTercsSusp { get; set; }
        string fpas { get; set; }
        List<TDadosLotacaoFpasLotacaoProcJudTerceiro> infoProcJudTerceiros { get; set; }
    }
}
