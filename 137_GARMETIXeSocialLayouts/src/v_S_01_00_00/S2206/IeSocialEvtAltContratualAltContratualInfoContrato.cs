/*
 * Contract for infoContrato. It has six strings (codCateg, nmCargo, CBOCargo, nmFuncao, CBOFuncao
 * and acumCargo), a TRemun for remuneracao, and nested alvaraJudicial, duracao, horContratual and
 * localTrabalho groups, plus a list of observacoes.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    public interface IeSocialEvtAltContratualAltContratualInfoContrato
    {
        eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial alvaraJudicial { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoDuracao duracao { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoHorContratual horContratual { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho localTrabalho { get; set; }
        /// <summary>
        /// May hold zero or more entries, each wrapping one string, and the list reference itself
        /// may be null.
        /// </summary>
        List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes> observacoes { get; set; }
        TRemun remuneracao { get; set; }
        string codCateg { get; set; }
        string nmCargo { get; set; }
        string CBOCargo { get; set; }
        string nmFuncao { get; set; }
        string CBOFuncao { get; set; }
        /// <summary>
        /// acumCargo is held as text, not as a bool.
        /// </summary>
        string acumCargo { get; set; }
    }
}
