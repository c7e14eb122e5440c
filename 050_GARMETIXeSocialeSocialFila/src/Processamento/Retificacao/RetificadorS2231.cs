/*
 * Specializes the correction flow for S2231. Before the base logic runs, it looks for the receipt
 * of the latest concluded S2231 with the same employee, contract, company and cession start date.
 * When that receipt is non-blank, it is written into the current event at
 * evtCessao.ideEvento.nrRecibo and the event is sent directly. Otherwise the base flow decides.
 * Regeneration calls Operacoes_S2231.Retificar with the key only.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2231;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire.Dashboard;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2231 : RetificadorBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public override void Retificar(EventoNaFila eventoNaFila)
        {
            // The direct path depends only on the queue history and the communicator receipt; the
            // base status checks are skipped.
            string reciboEventoAnterior = ObterReciboEventoAnterior(eventoNaFila);
            // A null, empty or whitespace receipt falls back to the base flow.
            if (!string.IsNullOrWhiteSpace(reciboEventoAnterior))
            {
                EventoNaFila evtRetificacao = eventoNaFila;
                // The receipt is persisted before sending, so the communicator gets the updated
                // XML.
                AtualizarNrRecibo(ref evtRetificacao, reciboEventoAnterior);
                operacoesFilaGP.EnviarParaComunicador(evtRetificacao);
            }
            else
            {
                base.Retificar(eventoNaFila);
            }
        }

        /// <summary>
        /// Writes the receipt under evtCessao's ideEvento, then re-serializes and persists. Errors
        /// are logged and rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                dynamic evento = evtRetificacao.Evento;
                evento = ReflectionUtils.SetPropertyValue(evento, "evtCessao.ideEvento.nrRecibo", recibo);
                evtRetificacao.Evento = evento;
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
        /// Unlike the other event types, this one passes no row ID, only the key.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes_S2231 operacoesS2231 = new Operacoes_S2231(ConnectionFactory.ConexoesGP.CaminhoINI);
            ChaveS2231 chave2231 = (ChaveS2231)evtRetificacao.Chave;
            operacoesS2231.Retificar(chave2231);
        }

        /// <summary>
        /// The match also requires DataInicioCedencia, so cessions of the same contract with
        /// different start dates are kept apart. It returns an empty string if no concluded row
        /// matches; otherwise it returns the communicator's receipt for the last match.
        /// </summary>
        private string ObterReciboEventoAnterior(EventoNaFila eventoAtualNaFila)
        {
            string reciboEventoAnterior = string.Empty;
            ChaveS2231 chave2231 = (ChaveS2231)eventoAtualNaFila.Chave;
            // Every loaded row's key is cast to ChaveS2231 inside the filter, so a row with
            // another key type throws.
            List<EventoNaFila> eventosPelaChave = daoFila.ObterPorTipoEventos(EnumEvento.S2231, 0).Where(c => ((ChaveFuncionario)((ChaveS2231)c.Chave)).CdMatricula == chave2231.CdMatricula
                                                                                                            && ((ChaveFuncionario)((ChaveS2231)c.Chave)).SqContrato == chave2231.SqContrato
                                                                                                            && ((ChaveS2231)c.Chave).DataInicioCedencia == chave2231.DataInicioCedencia
                                                                                                            && ((ChaveEventoBaseGP)((ChaveS2231)c.Chave)).CdEmpresa == chave2231.CdEmpresa
                                                                                                            && c.Status == StatusEventoFilaESocial.EnvioConcluido).ToList<EventoNaFila>();

            if (eventosPelaChave.Count > 0)
            {
                // Last depends on the DAO's ordering; no sort is applied here.
                EventoNaFila eventoNaFila = eventosPelaChave.Last();
                EventoNoComunicador eventoNoComunicador = apiComunicador.ConsultarStatusEvento(eventoNaFila.Id_xml_evento);
                reciboEventoAnterior = eventoNoComunicador.receipt;
            }
            return reciboEventoAnterior;
        }
    }
}
