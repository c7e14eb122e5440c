/*
 * Handles a queued eSocial event that corrects an earlier one with the same key. Retificar looks
 * up the newest earlier queue row whose event the communicator reports as existing and
 * correctable. Depending on that row's queue status and the communicator's answer, it does one of
 * three things: return the current row to pending, mark it obsolete and regenerate it, or write
 * the earlier receipt number (nrRecibo) into it and send it. The communicator client, queue DAO
 * and GP queue operations are created on first use and reused by the instance. Subclasses supply
 * the layout-specific receipt path and the way to rebuild the event.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire.Dashboard;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using System.Security.Cryptography;
using GARMETIX.GP.AcessoDados;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2405;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2231;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2205;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2206;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public abstract class RetificadorBase
    {
        private DAOFila _daoFila;
        private APIComunicador _apiComunicador;
        private OperacoesFilaGP _operacoesFilaGP;
        /// <summary>
        /// Static, so one logger serves every instance of this base type; each subclass declares
        /// its own.
        /// </summary>
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Built through the factory on the first read and reused for the rest of the instance's
        /// life.
        /// </summary>
        protected APIComunicador apiComunicador
        {
            get
            {
                if (_apiComunicador == null)
                {
                    _apiComunicador = APIComunicacaoEletronicaFactory.Criar();
                }
                return _apiComunicador;
            }
            private set { _apiComunicador = value; }
        }

        /// <summary>
        /// The DAO is opened against the extractor database connection on first use and reused
        /// afterwards.
        /// </summary>
        protected DAOFila daoFila
        {
            get
            {
                if (_daoFila == null)
                {
                    _daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
                }
                return _daoFila;
            }
        }

        protected OperacoesFilaGP operacoesFilaGP
        {
            get
            {
                if (_operacoesFilaGP == null)
                {
                    _operacoesFilaGP = new OperacoesFilaGP();
                }
                return _operacoesFilaGP;
            }
        }

        /// <summary>
        /// Candidates are rows with the same key that are not excluded or obsolete, taken newest
        /// first by ID. The communicator is queried for each candidate until one exists and passes
        /// EventoPodeSerRetificado, so there is one remote call per candidate tried. For example,
        /// with IDs 12, 9 and 5, where 12 is unknown to the communicator and 9 is INCORRETO, the
        /// method returns 9. It returns null when the key has no candidates or none qualifies.
        /// </summary>
        protected virtual EventoNaFila ObterEventoASerRetificado(ChaveEventoBase chave)
        {
            EventoNaFila eventoASerRetificado = null;
            List<EventoNaFila> eventosPelaChave = daoFila.ObterEventoPorChave(chave).Where(p => !p.EhEventoExcluidoOuObsoleto).OrderByDescending(e => e.ID).ToList();

            if (eventosPelaChave.Count > 0)
            {
                foreach (EventoNaFila evento in eventosPelaChave)
                {
                    EventoNoComunicador eventoASerRetificadoComunicador = apiComunicador.ConsultarStatusEvento(evento.Id_xml_evento);
                    if (eventoASerRetificadoComunicador.Existe && EventoPodeSerRetificado(eventoASerRetificadoComunicador))
                    {
                        eventoASerRetificado = evento;
                        break;
                    }
                }
            }

            return eventoASerRetificado;
        }

        /// <summary>
        /// Writes the receipt into the event object through the reflection helper, then
        /// re-serializes the XML and persists the row. Errors are logged and rethrown to the
        /// caller.
        /// </summary>
        protected virtual void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                dynamic evento = evtRetificacao.Evento;
                // The helper's return value is stored back, so every later step uses the object it
                // returns.
                evento = ReflectionUtils.SetPropertyValue(evento, "nrRecibo", recibo);
                evtRetificacao.Evento = evento;
                // The XML is re-serialized after the property change so that the stored Xml_Evento
                // carries the new receipt.
                evtRetificacao.Xml_Evento = XMLHelper.Serialize<EventoBase>(evtRetificacao.Evento);
                daoFila.Update(evtRetificacao);
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw ex;
            }
        }

        /// <summary>
        /// INCORRECT in the communicator always qualifies. CORRECT qualifies only when a receipt
        /// came back. Any other status, or CORRECT with a null receipt, returns false.
        /// </summary>
        protected virtual bool EventoPodeSerRetificado(EventoNoComunicador eventoASerRetificadoComunicador)
        {
            return eventoASerRetificadoComunicador.Status == StatusEventoComunicador.INCORRETO
                || (eventoASerRetificadoComunicador.Status == StatusEventoComunicador.CORRETO && eventoASerRetificadoComunicador.receipt != null);
        }

        /// <summary>
        /// The entry point for a queued correction. Its outcome depends on whether an earlier
        /// correctable event exists and on that event's queue status. Each branch either persists a
        /// new status for the current row, regenerates it, or sends it with a receipt. The
        /// communicator-missing branch only logs.
        /// </summary>
        public virtual void Retificar(EventoNaFila eventoNaFila)
        {
            // O evento está sendo reencaminhado
            EventoNaFila eventoASerRetificado = ObterEventoASerRetificado(eventoNaFila.Chave);
            // The lookup can return the current row itself, because it shares the key and is not
            // excluded. That case is treated as having no earlier event.
            if (eventoASerRetificado != null && eventoASerRetificado.ID == eventoNaFila.ID)
                eventoASerRetificado = null;

            // If the earlier row is still pending, or its send has concluded, the current row goes
            // back to pending and the call ends here.
            if (eventoASerRetificado != null && (eventoASerRetificado.Status == StatusEventoFilaESocial.ProcessamentoPendente || eventoASerRetificado.Status == StatusEventoFilaESocial.EnvioConcluido))
            {
                eventoNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                daoFila.Update(eventoNaFila);
                logger.Info("Evento retornou para fila porque esta aguardando o processamento do evento anterior. Chave: " + eventoNaFila.Chave_Evento);
                return;
            }

            if (eventoASerRetificado != null)
            {
                logger.Debug("Evento Anterior na Fila:  " + eventoASerRetificado.ID + ". Evento Atual: " + eventoNaFila.Chave_Evento);
                // The earlier row is in some other queue status, so the current row is made
                // obsolete and rebuilt.
                if (eventoASerRetificado.Status != StatusEventoFilaESocial.EnvioConcluido)
                {
                    // colocar o atual como obsoleto e regerar evento
                    eventoNaFila.Status = StatusEventoFilaESocial.Obsoleto;
                    daoFila.Update(eventoNaFila);
                    RegerarEvento(eventoNaFila);
                }
                else
                {
                    if (eventoASerRetificado.Status == StatusEventoFilaESocial.EnvioConcluido)
                    {
                        // The earlier row's event is queried again to decide between the three
                        // scenarios below.
                        EventoNoComunicador eventoASerRetificadoComunicador = apiComunicador.ConsultarStatusEvento(eventoASerRetificado.Id_xml_evento);
                        if (eventoASerRetificadoComunicador.Existe)
                        {
                            // Cenario 1 : Quando retorno da consulta = procesado_com_erro e strucRetornoProc não veio preenchida e existe recibo no XML:
                            //    - Atualizar a tag nrRecibo neste novo evento retificador e enviar para Comunicador.
                            if (EventoPodeSerRetificado(eventoASerRetificadoComunicador) || EventoPossuiRecibo(eventoASerRetificado))
                            {
                                string reciboParaRetificacao = "";

                                // The receipt comes from the earlier row's XML only when the
                                // communicator answer does not qualify. For example, CORRECT with
                                // a null receipt but an XML nrRecibo uses the XML value, while
                                // INCORRECT uses the communicator's receipt.
                                if(EventoPossuiRecibo(eventoASerRetificado) && !EventoPodeSerRetificado(eventoASerRetificadoComunicador))
                                {
                                    //trouxe recibo do XML que esta na fila
                                    logger.Info("Recibo capturado do XML do Evento Retificado com Erro. Chave: " + eventoNaFila.Chave_Evento);
                                    reciboParaRetificacao = XMLHelper.RecuperarValorTagXml(eventoASerRetificado.Xml_Evento, "nrRecibo");
                                }
                                else
                                {
                                    logger.Info("Recibo capturado do Evento no Comunicador. Chave: " + eventoNaFila.Chave_Evento);
                                    //vou retificar um evento que está processado, e init o recibo que consulto no comunicador
                                    reciboParaRetificacao = eventoASerRetificadoComunicador.receipt;
                                }

                                // This is the same object as eventoNaFila, so the receipt update
                                // below also changes the caller's row.
                                EventoNaFila evtRetificacao = eventoNaFila;

                                // The receipt is written and persisted before sending, so the
                                // communicator receives the updated XML.
                                AtualizarNrRecibo(ref evtRetificacao, reciboParaRetificacao);
                                operacoesFilaGP.EnviarParaComunicador(evtRetificacao);

                            }
                            else if (eventoASerRetificadoComunicador.Status == StatusEventoComunicador.CORRETO)
                            {
                                // Cenario 2 : Quando o retorno da consulta = processado_com_sucesso sem recibo e não existe recibo no XML:
                                //     - Colocar o evento atual como obsoleto
                                //     - Regerar o evento e colocar ele na fila

                                eventoNaFila.Status = StatusEventoFilaESocial.Obsoleto;
                                daoFila.Update(eventoNaFila);

                                RegerarEvento(eventoNaFila);
                                logger.Info("Evento de retificação regerado. Chave: " + eventoNaFila.Chave_Evento);
                            }
                            else
                            {
                                //Recolocar anterior na fila
                                eventoNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                                // The communicator status is neither correctable nor CORRECT, and
                                // the XML has no receipt. The row is returned to pending so it is
                                // picked up again later.
                                daoFila.Update(eventoNaFila);
                                logger.Info("Evento retornou para fila por não atendeu regra para ser retificado. Chave: " + eventoNaFila.Chave_Evento);
                            }

                        }
                        else
                        {
                            // Only logged. The current row's status is left as it was.
                            logger.Error("Não existe evento id eSocial: " + eventoASerRetificado.Id_xml_evento + " no comunicador. ");
                        }
                    }
                }
            }
            else
            {
                // colocar o atual como obsoleto e regerar evento
                eventoNaFila.Status = StatusEventoFilaESocial.Obsoleto;
                // No earlier correctable event was found, so the current row is made obsolete
                // before it is regenerated.
                daoFila.Update(eventoNaFila);
                RegerarEvento(eventoNaFila);
                logger.Info("Evento de retificação regerado. Chave: " + eventoNaFila.Chave_Evento);
            }
        }

        /// <summary>
        /// Default regeneration delegates to the GP queue operations by key. The shown subclasses
        /// replace it.
        /// </summary>
        protected virtual void RegerarEvento(EventoNaFila evtRetificacao)
        {
            operacoesFilaGP.RegerarEventoConformeChave(evtRetificacao);
        }

        /// <summary>
        /// Reads nrRecibo from the row's stored XML. It returns true only for a non-blank value,
        /// and false for a null row or a missing or blank tag.
        /// </summary>
        protected bool EventoPossuiRecibo(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila != null)
            {
                string nrRecibo = XMLHelper.RecuperarValorTagXml(eventoNaFila.Xml_Evento, "nrRecibo");
                return nrRecibo != null && !string.IsNullOrWhiteSpace(nrRecibo.Trim());
            }
            else
                return false;
        }

    }


}
