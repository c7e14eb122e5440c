/*
 * Handles queued S2399 events. An inclusion is sent to the communicator when the inherited
 * PodeProcessarDesligamento check passes. An alteration goes to RetificadorS2399, and an exclusion
 * is not acted on here. base.Processar is called after the dispatch for every event.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2399;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2399 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2399)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                switch (ObterOperacaoEventoNaoPeriodico(eventoNaFila))
                {
                    case EnumOperacaoEvento.Exclusao:
                        break;
                    case EnumOperacaoEvento.Inclusao:
                        Incluir(eventoNaFila);
                        break;
                    case EnumOperacaoEvento.Alteracao:
                        Retificar(eventoNaFila);
                        break;
                    default:
                        break;
                }
            }

            base.Processar(eventoNaFila);
        }

        private void Incluir(EventoNaFila eventoNaFila)
        {
            // When the check fails, Incluir makes no further call: the event is neither sent nor
            // passed to VoltarEventoParaFila, unlike in the S2299 handler.
            if (PodeProcessarDesligamento(eventoNaFila))
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
        }

        private void Retificar(EventoNaFila eventoNaFila)
        {
            new RetificadorS2399().Retificar(eventoNaFila);
        }
    }
}
