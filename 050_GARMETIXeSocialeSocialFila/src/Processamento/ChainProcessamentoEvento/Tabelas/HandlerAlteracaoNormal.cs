/*
 * Decides whether a table-event alteration can go to the communicator as a plain alteration and,
 * if so, sends it through operacoesFilaGP. The test combines the event's presence in the
 * communicator, the previous queued event's communicator operation and status, and an unchanged
 * iniValid. The changed-iniValid case is left to HandlerAlteracaoParaInclusao.
 */
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    public class HandlerAlteracaoNormal : HandlerTabelasBase
    {
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            // Only table events whose operation is Alteracao are considered; anything else yields
            // false.
            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento) && eventoNaFila.Operacao_evento == EnumOperacaoEvento.Alteracao)
            {
                //Evento de Tabelas - Altermação
                bool existeNoComunicador = EventoExisteNoComunicador(eventoNaFila);

                bool operacaoInclusaoOuAlteracao = (eventoNaFila.Operacao_evento == EnumOperacaoEvento.Inclusao) ||
                                                   (eventoNaFila.Operacao_evento == EnumOperacaoEvento.Alteracao);

                bool eventoAnteriorFiiCutAltera = (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO) ||
                                                    (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.ALTERACAO);

                bool naoHouveAlteracaoDeValidAte = !HouveAlteracaoDeIniValid(eventoNaFila);

                // True when the previous event's communicator record has status CORRETO or
                // PROCESSAMENTO.
                bool eventoNoDoComunicadorComErro = (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO) ||
                                                    (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.PROCESSAMENTO);
                // All five flags must hold. For example, a previous INCLUSAO still in
                // PROCESSAMENTO, with the same iniValid, qualifies.
                return existeNoComunicador && operacaoInclusaoOuAlteracao && eventoAnteriorFiiCutAltera && naoHouveAlteracaoDeValidAte && eventoNoDoComunicadorComErro;
            }

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }

            // base.Processar runs whether or not the event was sent.
            base.Processar(eventoNaFila);
        }
    }
}
