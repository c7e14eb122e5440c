/*
 * Handles queued S2205 events. An inclusion is sent straight to the communicator with no checks,
 * an alteration goes to RetificadorS2205, and an exclusion does nothing here. base.Processar is
 * always called afterwards, including for events of other types.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2205 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2205)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                // The event goes to the matching private method. Any other operation value reaches
                // base.Processar with no action from this handler.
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
            new RetificadorS2205().Retificar(eventoNaFila);
        }

    }
}
