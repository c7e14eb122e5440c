/*
 * Handles queued S2206 events the same way as the other simple handlers. An inclusion is sent to
 * the communicator unchanged, an alteration is handed to RetificadorS2206, and an exclusion gets
 * no handler-specific action. base.Processar is called in every case.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2206 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2206)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            if (PodeProcessar(parFilaEvento))
            {
                // Exclusao and any unknown operation leave the event untouched here. Only Inclusao
                // and Alteracao change its state.
                switch (ObterOperacaoEventoNaoPeriodico(parFilaEvento))
                {
                    case EnumOperacaoEvento.Exclusao:
                        break;
                    case EnumOperacaoEvento.Inclusao:
                        Incluir(parFilaEvento);
                        break;
                    case EnumOperacaoEvento.Alteracao:
                        Retificar(parFilaEvento);
                        break;
                    default:
                        break;
                }
            }

            base.Processar(parFilaEvento);
        }

        private void Incluir(EventoNaFila eventoNaFila)
        {
            operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
        }

        private void Retificar(EventoNaFila parFilaEvento)
        {
            new RetificadorS2206().Retificar(parFilaEvento);
        }

    }
}
