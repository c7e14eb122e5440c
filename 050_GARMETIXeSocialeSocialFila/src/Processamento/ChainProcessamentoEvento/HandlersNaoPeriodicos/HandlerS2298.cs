/*
 * Handles queued S2298 events. Sending an inclusion depends on the state of the worker's earlier
 * S2299 or S2200 events, both in the queue and at the communicator. If the check fails, the event
 * is logged and returned to the queue. An alteration goes to RetificadorS2298.
 * PodeProcessarReintegracao uses operacoesFilaGP to list the matricula's events and apiComunicador
 * to confirm the status of the chosen earlier event.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2298 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2298)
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
            // A failed check leaves the event queued for a later attempt instead of sending it.
            if (PodeProcessarReintegracao(eventoNaFila))
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
            else
            {
                logger.Info($"Evento {eventoNaFila.Nm_Evento}, não pode ser enviado agora, deve ser verificado se existem pendências para o colaborador, chave {eventoNaFila.Chave_Evento}.");
                operacoesFilaGP.VoltarEventoParaFila(eventoNaFila);
            }
        }

        private void Retificar(EventoNaFila eventoNaFila)
        {
            new RetificadorS2298().Retificar(eventoNaFila);
        }

        private bool PodeProcessarReintegracao(EventoNaFila evento)
        {
            ChaveS2298 chaveReintegracao = (ChaveS2298)evento.Chave;
            // All events of the matricula are fetched, with no filter on event type.
            List<EventoNaFila> EventosDaMatricula = operacoesFilaGP.ObterEventosPorMatricula(chaveReintegracao.TpInsc, chaveReintegracao.NrInsc, chaveReintegracao.CdMatricula, chaveReintegracao.SqContrato);
            // A null list skips every check, and the method returns true.
            if (EventosDaMatricula != null)
            {
                // The first S2299 in list order is used. If it exists but is not processed,
                // control moves to the S2200 branch.
                EventoNaFila EventoS2299Comunicado = EventosDaMatricula.Where(e => e.Evento.EnumEvento == EnumEvento.S2299).FirstOrDefault();
                if (EventoS2299Comunicado != null && EventoS2299Comunicado.EhEventoProcessado)
                {
                    EventoNoComunicador eventoNoComunicador = apiComunicador.ConsultarStatusEvento(EventoS2299Comunicado.Id_xml_evento);
                    // A processed S2299 passes only when the communicator reports it with status
                    // CORRETO. A null answer fails.
                    if (eventoNoComunicador == null || eventoNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }
                else
                {
                    EventoNaFila EventoS2200Comunicado = EventosDaMatricula.Where(e => e.Evento.EnumEvento == EnumEvento.S2200).FirstOrDefault();
                    if (EventoS2200Comunicado != null && EventoS2200Comunicado.EhEventoProcessado)
                    {
                        // The S2200 must carry a dtDeslig element. Without one, reinstatement is
                        // refused.
                        if (!EventoS2200Comunicado.Xml_Evento.Contains("dtDeslig")) //Se não for evento de desligamento
                        {
                            return false;
                        }
                        EventoNoComunicador eventoNoComunicador = apiComunicador.ConsultarStatusEvento(EventoS2200Comunicado.Id_xml_evento);
                        // The S2200 also needs communicator status CORRETO. Example: if it is
                        // processed, has dtDeslig and the status is CORRETO, the method reaches
                        // return true.
                        if (eventoNoComunicador == null || eventoNoComunicador.Status != StatusEventoComunicador.CORRETO)
                        {
                            return false;
                        }
                    }
                    else
                    {
                        // With neither a processed S2299 nor a processed S2200, the event cannot
                        // be sent yet.
                        return false;
                    }
                }
            }
            return true;
        }
    }
}
