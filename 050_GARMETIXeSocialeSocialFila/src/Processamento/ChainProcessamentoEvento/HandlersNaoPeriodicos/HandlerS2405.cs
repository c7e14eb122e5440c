/*
 * Handles queued S2405 events. An inclusion is sent straight to the communicator with no
 * preconditions, an alteration is delegated to RetificadorS2405, and an exclusion gets no action
 * here. base.Processar is called afterwards for every event.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2405 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2405)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                // Only Inclusao and Alteracao lead to work. Every other value goes straight on to
                // base.Processar.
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
            operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
        }

        private void Retificar(EventoNaFila eventoNaFila)
        {
            new RetificadorS2405().Retificar(eventoNaFila);
        }
    }
}
