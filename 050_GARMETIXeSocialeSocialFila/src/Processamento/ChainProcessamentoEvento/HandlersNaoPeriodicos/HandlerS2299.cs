/*
 * Handles queued S2299 events. An inclusion is sent to the communicator only when the inherited
 * PodeProcessarDesligamento check passes, and otherwise goes back to the queue through
 * VoltarEventoParaFila. An alteration goes to RetificadorS2299, an exclusion is not acted on here,
 * and base.Processar is called afterwards in every case.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2299 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            if (parFilaEvento.TipoEvento == EnumEvento.S2299)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            if (PodeProcessar(parFilaEvento))
            {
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

        private void Incluir(EventoNaFila parFilaEvento)
        {
            // PodeProcessarDesligamento is inherited from the base class and decides between
            // sending now and requeuing.
            if (PodeProcessarDesligamento(parFilaEvento))
            {
                operacoesFilaGP.EnviarParaComunicador(parFilaEvento);
            }
            else
            {
                operacoesFilaGP.VoltarEventoParaFila(parFilaEvento);
            }
        }

        private void Retificar(EventoNaFila parFilaEvento)
        {
            new RetificadorS2299().Retificar(parFilaEvento);
        }
    }
}
