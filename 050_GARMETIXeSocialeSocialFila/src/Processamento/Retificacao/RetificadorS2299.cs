/*
 * Retifies an S2299 event through the base flow, supplying the receipt location inside evtDeslig
 * and regeneration through Operacoes_S2299.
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
    public class RetificadorS2299 : RetificadorBase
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
        /// Places the receipt at evtDeslig.ideEvento.nrRecibo by reflection and re-serializes
        /// Xml_Evento to match before saving. Exceptions are logged and rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                object eventoReintegracao = ReflectionUtils.SetPropertyValue(evtRetificacao.Evento, "evtDeslig.ideEvento.nrRecibo", recibo);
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
        /// Regenerates from the key, cast to ChaveS2299, and the row ID. It passes EnumEvento.S2200
        /// as the third argument to Operacoes_S2299.Retificar.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes.S2299.Operacoes_S2299 operacoesS2299 = new Operacoes.S2299.Operacoes_S2299(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2299 chaveS2299 = (ChaveS2299)evtRetificacao.Chave;

            operacoesS2299.Retificar(chaveS2299, evtRetificacao.ID, EnumEvento.S2200);
        }
    }
}
