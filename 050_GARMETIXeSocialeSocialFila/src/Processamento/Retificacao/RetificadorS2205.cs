/*
 * Specializes the correction flow for S2205. The receipt is written at
 * evtAltCadastral.ideEvento.nrRecibo before sending, and regeneration calls
 * Operacoes_S2205.Incluir with the key and the current row ID. Everything else follows the base
 * flow unchanged.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2205;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire.Dashboard;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2205 : RetificadorBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public override void Retificar(EventoNaFila eventoNaFila)
        {
            base.Retificar(eventoNaFila);
        }

        /// <summary>
        /// Sets the receipt under the nested ideEvento of the event object, re-serializes the XML
        /// and persists the row. Any error is logged and rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                dynamic evento = evtRetificacao.Evento;
                evento = ReflectionUtils.SetPropertyValue(evento, "evtAltCadastral.ideEvento.nrRecibo", recibo);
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
        /// Builds new operations from the GP INI path on each call and passes the current row ID
        /// along with the key.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes_S2205 operacoesS2205 = new Operacoes_S2205(ConnectionFactory.ConexoesGP.CaminhoINI);
            // The key must be a ChaveS2205, or the cast throws.
            ChaveS2205 chave2205 = (ChaveS2205)evtRetificacao.Chave;
            operacoesS2205.Incluir(chave2205, evtRetificacao.ID);
        }

    }
}
