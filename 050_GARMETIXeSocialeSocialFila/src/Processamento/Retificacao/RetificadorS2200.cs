/*
 * Specializes the correction flow for S2200. The receipt is written at
 * evtAdmissao.ideEvento.nrRecibo, and regeneration goes through Operacoes_S2200 built from the GP
 * connection's INI path. Retificar adds nothing to the base flow. The type also offers two
 * helpers: one finds the receipt of the latest concluded S2200 for the same employee contract, and
 * one checks whether the previous queued event carried a receipt.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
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
    public class RetificadorS2200 : RetificadorBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public override void Retificar(EventoNaFila eventoNaFila)
        {
            base.Retificar(eventoNaFila);
        }

        /// <summary>
        /// Same steps as the base version, but the receipt goes into the nested ideEvento of the
        /// event object rather than a top-level property.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                dynamic evento = evtRetificacao.Evento;
                evento = ReflectionUtils.SetPropertyValue(evento, "evtAdmissao.ideEvento.nrRecibo", recibo);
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

        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            // A new operations object is created on every call.
            Operacoes_S2200 operacoesS2200 = new Operacoes_S2200(ConnectionFactory.ConexoesGP.CaminhoINI);
            // The cast assumes the row's key is a ChaveS2200; any other key type throws
            // InvalidCastException.
            ChaveS2200 chave2200 = (ChaveS2200)evtRetificacao.Chave;
            // Regenerates from the key with IndicacaoRetificacao.Retificacao and the current row ID, so the
            // new event is built as a correction.
            operacoesS2200.Incluir(chave2200, false, evtRetificacao.ID, IndicacaoRetificacao.Retificacao);
        }

        /// <summary>
        /// Loads the S2200 rows from the queue and keeps those with the same CdMatricula,
        /// SqContrato and CdEmpresa whose send has concluded. It then asks the communicator for the
        /// receipt of the last one. It returns an empty string when nothing matches; otherwise it
        /// returns whatever receipt the communicator reports.
        /// </summary>
        protected virtual string ObterReciboEventoAnterior(EventoNaFila eventoAtualNaFila)
        {
            string reciboEventoAnterior = string.Empty;
            ChaveS2200 chave2200 = (ChaveS2200)eventoAtualNaFila.Chave;
            List<EventoNaFila> eventosPelaChave = daoFila.ObterPorTipoEventos(EnumEvento.S2200, 0).Where(c => ((ChaveFuncionario)((ChaveS2200)c.Chave)).CdMatricula == chave2200.CdMatricula
                                                                                                            && ((ChaveFuncionario)((ChaveS2200)c.Chave)).SqContrato == chave2200.SqContrato
                                                                                                            && ((ChaveEventoBaseGP)((ChaveS2200)c.Chave)).CdEmpresa == chave2200.CdEmpresa
                                                                                                            && c.Status == StatusEventoFilaESocial.EnvioConcluido).ToList<EventoNaFila>();

            if (eventosPelaChave.Count > 0)
            {
                // Last follows the order the DAO returned; the list is not sorted here.
                EventoNaFila eventoNaFila = eventosPelaChave.Last();
                EventoNoComunicador eventoNoComunicador = apiComunicador.ConsultarStatusEvento(eventoNaFila.Id_xml_evento);
                reciboEventoAnterior = eventoNoComunicador.receipt;
            }
            return reciboEventoAnterior;
        }

        /// <summary>
        /// Returns true only when a previous queued event is linked and its stored XML has a
        /// non-blank nrRecibo tag.
        /// </summary>
        protected static bool VerificarSeUltimoEventoFoiRetificacao(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.EventoAnteriorNaFila == null)
            {
                return false;
            }
            else
            {
                string nrRecibo = XMLHelper.RecuperarValorTagXml(eventoNaFila.EventoAnteriorNaFila.Xml_Evento, "nrRecibo");

                if (nrRecibo != null && !"".Equals(nrRecibo.Trim()))
                {
                    return true;
                }

                return false;
            }
        }

    }
}
