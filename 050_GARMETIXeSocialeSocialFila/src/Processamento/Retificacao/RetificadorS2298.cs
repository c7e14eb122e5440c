/*
 * Retifies an S2298 event. Retificar delegates entirely to the base flow, which this class
 * customizes with the nrRecibo path inside evtReintegr and with regeneration through
 * Operacoes_S2298.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2298;
using GARMETIX.GP.Utils;
using NLog;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2298 : RetificadorBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        public override void Retificar(EventoNaFila parFilaEvento)
        {
            base.Retificar(parFilaEvento);
        }



        /// <summary>
        /// Writes the receipt by reflection into evtReintegr.ideEvento.nrRecibo and re-serializes
        /// Xml_Evento so it matches the object. It then saves the row; failures are logged and
        /// rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                object eventoReintegracao = ReflectionUtils.SetPropertyValue(evtRetificacao.Evento, "evtReintegr.ideEvento.nrRecibo", recibo);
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
        /// Regenerates from the queue row's key and ID. The cast to ChaveS2298 throws if the row
        /// holds another key type.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes_S2298 operacoes_s2298 = new Operacoes_S2298(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2298 chaveS2298 = (ChaveS2298)evtRetificacao.Chave;

            operacoes_s2298.Retificar(chaveS2298, evtRetificacao.ID);
        }
    }
}
