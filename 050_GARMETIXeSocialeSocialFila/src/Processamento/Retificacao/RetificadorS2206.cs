/*
 * Specializes the correction flow for S2206. The receipt is written at
 * evtAltContratual.ideEvento.nrRecibo, and regeneration goes through Operacoes_S2206.Alterar
 * rather than an include. Retificar simply hands the row to the base flow.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2206;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire.Dashboard;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2206 : RetificadorBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public override void Retificar(EventoNaFila parFilaEvento)
        {
            base.Retificar(parFilaEvento);
        }

        /// <summary>
        /// Puts the receipt into the nested ideEvento of the event object, then re-serializes and
        /// saves the row. Failures are logged and rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                dynamic evento = evtRetificacao.Evento;
                evento = ReflectionUtils.SetPropertyValue(evento, "evtAltContratual.ideEvento.nrRecibo", recibo);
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
        /// Creates the operations object from the GP INI path on each call and rebuilds the event
        /// through Alterar, using the key and the current row ID.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes_S2206 operacoesS2206 = new Operacoes_S2206(ConnectionFactory.ConexoesGP.CaminhoINI);
            // A key that is not a ChaveS2206 throws InvalidCastException here.
            ChaveS2206 chave2206 = (ChaveS2206)evtRetificacao.Chave;
            operacoesS2206.Alterar(chave2206, evtRetificacao.ID);
        }

    }
}
