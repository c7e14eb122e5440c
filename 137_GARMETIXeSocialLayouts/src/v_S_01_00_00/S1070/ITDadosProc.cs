/*
 * Declares a nested dadosProcJud object, an observacao string, an infoSusp list, and two byte
 * members, indAutoria and indMatProc, each limited to 0 through 255.
 */
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface ITDadosProc
    {
        TDadosProcDadosProcJud dadosProcJud { get; set; }
        byte indAutoria { get; set; }
        byte indMatProc { get; set; }
        string observacao { get; set; }
        List<TDadosProcInfoSusp> infoSusp { get; set; }
    }
}
