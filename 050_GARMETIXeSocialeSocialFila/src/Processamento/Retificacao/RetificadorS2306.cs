/*
 * Retifies an S2306 event through the base flow, supplying the receipt location inside
 * evtTSVAltContr and regeneration through Operacoes_S2306.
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
    public class RetificadorS2306 : RetificadorBase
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
        /// Places the receipt at evtTSVAltContr.ideEvento.nrRecibo by reflection and re-serializes
        /// Xml_Evento so the stored XML matches before the update. Exceptions are logged and
        /// rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                object eventoReintegracao = ReflectionUtils.SetPropertyValue(evtRetificacao.Evento, "evtTSVAltContr.ideEvento.nrRecibo", recibo);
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
        /// Regenerates from the key, cast to ChaveS2306, and the row ID; the cast throws on any
        /// other key type.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes.S2306.Operacoes_S2306 operacoesS2306 = new Operacoes.S2306.Operacoes_S2306(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2306 chaveS2306 = (ChaveS2306)evtRetificacao.Chave;

            operacoesS2306.Retificar(chaveS2306, evtRetificacao.ID);
        }
    }
}
