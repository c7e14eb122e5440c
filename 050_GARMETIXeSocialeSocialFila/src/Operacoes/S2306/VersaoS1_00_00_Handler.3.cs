/*
 * Builds the alteration block of a non-periodic layout from a dynamic input event: the alteration
 * date is the current time, and each part of the complementary information is filled by a separate
 * helper, in the order listed.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2306
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private eSocialEvtTSVAltContrInfoTSVAlteracao PreencherinfoTSVAlteracao(dynamic eventoProcessar)
        {
            // The date comes from the local clock when the object is built, not from the input
            // event.
            return new eSocialEvtTSVAltContrInfoTSVAlteracao()
            {
                dtAlteracao = DateTime.Now,
                infoComplementares = PreencherInfoComplementares(eventoProcessar)
            };
        }

        private eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares PreencherInfoComplementares(dynamic eventoProcessar)
        {
            // Resolved at runtime because the input is dynamic; only the mandate and intern
            // helpers receive this sub-object.
            var infoTSVAlteracao = eventoProcessar.infoTSVAlteracao;
            var retorno = new eSocialEvtTSVAltContrInfoTSVAlteracaoInfoComplementares()
            {
                cargoFuncao = PreencherCargoFuncao(eventoProcessar),
                remuneracao = PreencherRemuneracao(eventoProcessar),
                infoTrabCedido = PreencherInfoTrabCedido(eventoProcessar),
                infoMandElet = PreencherInfoMandElet(infoTSVAlteracao, eventoProcessar),
                infoEstagiario = PreencherInfoEstagiario(infoTSVAlteracao)
            };
            return retorno;
        }
    }
}
