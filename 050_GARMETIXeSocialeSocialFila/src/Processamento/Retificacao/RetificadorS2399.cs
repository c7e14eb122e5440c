/*
 * Retifies an S2399 event through the base flow, supplying the receipt location inside
 * evtTSVTermino and regeneration through Operacoes_S2399.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2399 : RetificadorBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Adds nothing of its own to the base flow.
        /// </summary>
        public override void Retificar(EventoNaFila parFilaEvento)
        {
            base.Retificar(parFilaEvento);
        }



        /// <summary>
        /// Places the receipt at evtTSVTermino.ideEvento.nrRecibo by reflection and re-serializes
        /// Xml_Evento so the stored XML matches before the update. Exceptions are logged and
        /// rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                object eventoReintegracao = ReflectionUtils.SetPropertyValue(evtRetificacao.Evento, "evtTSVTermino.ideEvento.nrRecibo", recibo);
                evtRetificacao.Evento = (EventoBase)eventoReintegracao;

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
        /// Regenerates from the key, cast to ChaveS2399, and the row ID; the cast throws on any
        /// other key type.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes.S2399.Operacoes_S2399 operacoesS2399 = new Operacoes.S2399.Operacoes_S2399(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2399 chaveS2399 = (ChaveS2399)evtRetificacao.Chave;

            operacoesS2399.Retificar(chaveS2399, evtRetificacao.ID);
        }
    }
}
