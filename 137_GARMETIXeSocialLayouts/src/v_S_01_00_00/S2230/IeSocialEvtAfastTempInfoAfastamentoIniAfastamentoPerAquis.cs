/*
 * Contract with two System.DateTime bounds, dtInicio and dtFim, neither of which can be null.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{
    using System;
    
    
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoPerAquis
    {
        System.DateTime dtInicio { get; set; }
        System.DateTime dtFim { get; set; }
    }
}
