/*
 * Contract for iniAfastamento: a codMotAfast string, dtIniAfast (which cannot be null), the
 * infoCessao and infoMandSind groups, the strings infoMesmoMtv and observacao, and an sbyte,
 * tpAcidTransito.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230
{

    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamento
    {
        string codMotAfast { get; set; }
        DateTime dtIniAfast { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao infoCessao { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind infoMandSind { get; set; }
        string infoMesmoMtv { get; set; }
        string observacao { get; set; }
        /// <summary>
        /// An sbyte reads as 0 when it is never set, so 0 cannot be told apart from an unset value.
        /// </summary>
        sbyte tpAcidTransito { get; set; }
    }
}
