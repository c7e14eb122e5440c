/*
 * Builds the assignment-link part of an S-2200 admission event from a dynamic source record,
 * filling only the assignment start date.
 */
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtAdmissaoVinculoCessao PreencherVinculoCessao(dynamic eventoProcessar)
        {
            var vinculo = new eSocialEvtAdmissaoVinculoCessao();

            int tpProv = GARMETIX.eSocial.Utils.EventoUtils.RetornarTipoProvimento(eventoProcessar.trabalhador.tpProv);
            // Either an unset start date (DateTime.MinValue) or cadIni equal to "N" returns the
            // new object with no date set, never null.
            if (eventoProcessar.Cessao.dtIniCessao == DateTime.MinValue || eventoProcessar.trabalhador.cadIni == "N")
                return vinculo;

            vinculo.dtIniCessao = eventoProcessar.Cessao.dtIniCessao;
            return vinculo;
        }

    }
}
