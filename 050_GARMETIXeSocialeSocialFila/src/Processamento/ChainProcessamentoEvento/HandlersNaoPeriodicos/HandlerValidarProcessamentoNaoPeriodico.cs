/*
 * Checks any event that EventoUtils classifies as non-periodic and puts it back in the queue when
 * it cannot go ahead yet. It does this when an S3000 is pending for its key, or, for types other
 * than S2200, S2300, S3000 and S2400, when no valid S2200, S2300 or S2400 exists. A requeued event
 * returns early and never reaches base.Processar. Any other event continues to base.Processar.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerValidarProcessamentoNaoPeriodico : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (EventoUtils.EhEventoNaoPeriodico(eventoNaFila.TipoEvento))
                return true;

            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            if (PodeProcessar(parFilaEvento))
            {
                // The key is cast to ChaveEventoBaseGP, so the cast throws if the event carries a
                // different key type.
                if (ExisteS3000Pendente((ChaveEventoBaseGP)parFilaEvento.Chave))
                {
                    logger.Info($"Evento {parFilaEvento.Nm_Evento} voltou para fila. Aguardando processamento do S-3000 pendente, chave {parFilaEvento.Chave_Evento}.");
                    operacoesFilaGP.VoltarEventoParaFila(parFilaEvento);
                    // This return stops processing here, so base.Processar is not called for the
                    // requeued event.
                    return;
                }
                else if (parFilaEvento.TipoEvento != EnumEvento.S2200 && parFilaEvento.TipoEvento != EnumEvento.S2300 && parFilaEvento.TipoEvento != EnumEvento.S3000 && parFilaEvento.TipoEvento != EnumEvento.S2400 && !PossuiS2200ouS2300ouS2400Valido(parFilaEvento))
                {
                    logger.Info($"Evento {parFilaEvento.ID} voltou para a fila. Não existe evento S-2200 ou S-2300 valido para a chave {parFilaEvento.Chave_Evento}.");
                    operacoesFilaGP.VoltarEventoParaFila(parFilaEvento);
                    return;
                }
            }
            // This is reached by periodic events and by non-periodic events that passed both
            // checks.
            base.Processar(parFilaEvento);
        }
    }
}
