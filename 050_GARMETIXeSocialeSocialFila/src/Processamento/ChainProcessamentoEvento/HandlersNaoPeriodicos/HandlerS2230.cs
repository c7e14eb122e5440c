/*
 * Handles queued S2230 events. An inclusion whose XML holds only an end-of-leave block goes
 * through a check against this worker's other open S2230 events before it is sent or put back in
 * the queue. Any other inclusion is sent directly. An alteration goes to RetificadorS2230. The
 * checks read start and end dates from each event's XML through EventoUtils and accept only dates
 * that Date.EhDataValida approves.
 */
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2230 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2230)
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
            // Both conditions must hold to enter the end-of-leave path. A start-of-leave event, or
            // one whose check fails here, takes the else branch and is sent immediately.
            if (EhFimAfastamento(eventoNaFila) && PodeProcessarAfastamento_OrdemCronologica(eventoNaFila))
            {
                // When Dt_Agendamento is set and is today or earlier, EnviarParaComunicador is
                // called here, separately from the call in the block below.
                if (eventoNaFila.Dt_Agendamento != null && eventoNaFila.Dt_Agendamento <= DateTime.Now.Date)
                    operacoesFilaGP.EnviarParaComunicador(eventoNaFila);

                // The same chronological check is run again. If it fails, the event is logged and
                // returned to the queue with VoltarEventoParaFila.
                if (PodeProcessarAfastamento_OrdemCronologica(eventoNaFila))
                {
                    operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
                }
                else
                {
                    logger.Info($"Evento {eventoNaFila.Nm_Evento}, não pode ser enviado agora, deve ser verificado se existem pendências para o colaborador, chave {eventoNaFila.Chave_Evento}.");
                    operacoesFilaGP.VoltarEventoParaFila(eventoNaFila);
                }
            }
            else
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
        }

        private void Retificar(EventoNaFila parFilaEvento)
        {
            new RetificadorS2230().Retificar(parFilaEvento);
        }

        #region [ AFASTAMENTO | VALIDAÇÕES ]

        private bool PodeProcessarAfastamento_OrdemCronologica(EventoNaFila evento)
        {
            ChaveS2230 chaveS2230 = (ChaveS2230)evento.Chave;

            // Collects the S2230 events queued for the same inscription, matricula and contract.
            List<EventoNaFila> eventosPendentesDoColaborador = operacoesFilaGP.ObterEventosPorMatricula(chaveS2230.TpInsc, chaveS2230.NrInsc, chaveS2230.CdMatricula, chaveS2230.SqContrato, "S2230");

            // The event itself is removed so it does not compare against its own dates.
            eventosPendentesDoColaborador = eventosPendentesDoColaborador.Where(e => e.ID != evento.ID).ToList();

            // Only events that are pending, processing, failed or scheduled are kept, in ascending
            // ID order.
            eventosPendentesDoColaborador = eventosPendentesDoColaborador.Where(e => e.EhEventoPendente || e.EhEventoProcessando || e.EhEventoComFalha || e.EhEventoAgendado).ToList().OrderBy(e => e.ID).ToList();

            // With no other open events the check passes at once and returns true.
            if (eventosPendentesDoColaborador.Count > 0)
            {
                DateTime dtIniAfastamento = EventoUtils.RetornaDataIniAfastamento(evento.Xml_Evento);
                DateTime dtFimAfastamento = EventoUtils.RetornaDataFimAfastamento(evento.Xml_Evento);

                bool existeEventoComDataDeInicioMenorQue = false;
                bool existeEventoComDataDeFimMenorQue = false;

                // Each date of this event is compared only when it is valid. If neither date is
                // valid, both flags stay false and the method returns false.
                if (Date.EhDataValida(dtIniAfastamento))
                {
                    existeEventoComDataDeInicioMenorQue = ExisteEventoComDataDeInicioOuFimMenorQue(dtIniAfastamento, eventosPendentesDoColaborador);
                }

                if (Date.EhDataValida(dtFimAfastamento))
                {
                    existeEventoComDataDeFimMenorQue = ExisteEventoComDataDeInicioOuFimMenorQue(dtFimAfastamento, eventosPendentesDoColaborador);
                }

                // Example: this event starts 10/03 and ends 20/03, and another open event starts
                // 05/03. Since 05/03 < 10/03, the result is true.
                return (existeEventoComDataDeInicioMenorQue || existeEventoComDataDeFimMenorQue);
            }
            return true;
        }

        private bool EhFimAfastamento(EventoNaFila evento)
        {
            // This is a plain substring test on the raw XML. The event counts as end-of-leave when
            // it mentions fimAfastamento and never mentions iniAfastamento.
            return !evento.Xml_Evento.Contains("iniAfastamento") && evento.Xml_Evento.Contains("fimAfastamento");
        }

        /// <summary>
        /// Returns true as soon as any event in the list has a valid start or end date strictly
        /// earlier than dtComparar. It returns false for an empty list, or when dtComparar is
        /// invalid.
        /// </summary>
        private bool ExisteEventoComDataDeInicioOuFimMenorQue(DateTime dtComparar, List<EventoNaFila> eventosPendentesDoColaborador)
        {
            foreach (EventoNaFila ev in eventosPendentesDoColaborador)
            {
                DateTime dtIniAfastamento = EventoUtils.RetornaDataIniAfastamento(ev.Xml_Evento);
                DateTime dtFimAfastamento = EventoUtils.RetornaDataFimAfastamento(ev.Xml_Evento);

                if (Date.EhDataValida(dtComparar))
                {
                    if (Date.EhDataValida(dtIniAfastamento) && dtIniAfastamento < dtComparar)
                        return true;
                    if (Date.EhDataValida(dtFimAfastamento) && dtFimAfastamento < dtComparar)
                        return true;
                }
            }
            return false;
        }

        #endregion

    }
}
