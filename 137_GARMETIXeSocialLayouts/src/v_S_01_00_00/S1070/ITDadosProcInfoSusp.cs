/*
 * Declares codSusp, indDeposito and indSusp as strings and dtDecisao as a DateTime.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070
{
    public interface ITDadosProcInfoSusp
    {
        string codSusp { get; set; }
        DateTime dtDecisao { get; set; }
        string indDeposito { get; set; }
        string indSusp { get; set; }
    }

}
