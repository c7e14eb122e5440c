/*
 * Builds an afastamento object from a dynamic event, filling it only when dtIniAfast is present
 * and is a valid date.
 */
using System;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoAfastamento PreencherVinculo_afastamento(dynamic eventoProcessar)
        {
            var vinc = new Layouts.v_S_01_00_00.S2200.eSocialEvtAdmissaoVinculoAfastamento();
            if (eventoProcessar.trabalhador.afastamento.dtIniAfast != null &&
                Date.EhDataValida(eventoProcessar.trabalhador.afastamento.dtIniAfast))
            {
                // The date is copied only for cadIni "S", or for "N" with a tpAdmissao other than
                // 1; codMotAfast is set either way.
                if (eventoProcessar.trabalhador.cadIni == "S" ||
                    (eventoProcessar.trabalhador.cadIni == "N" && (byte)eventoProcessar.trabalhador.tpAdmissao != 1))
                    vinc.dtIniAfast = eventoProcessar.trabalhador.afastamento.dtIniAfast;

                // Zero-pads to two characters, e.g. 7 becomes "07".
                vinc.codMotAfast = Convert.ToString(eventoProcessar.trabalhador.afastamento.codMotAfast).PadLeft(2, '0');
            }
            return vinc;
        }

    }

}
