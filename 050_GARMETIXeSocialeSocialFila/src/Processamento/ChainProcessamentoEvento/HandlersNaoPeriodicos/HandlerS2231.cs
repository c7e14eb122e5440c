/*
 * Handles S2231 queue events in the processing chain. An inclusion goes to the communicator only
 * if chronological order for the same registration and contract allows it; otherwise it is logged
 * and returned to the queue. An alteration is passed to RetificadorS2231. Processar always calls
 * base.Processar afterwards, so the rest of the chain runs whether or not this handler acted.
 */
using System;
using System.Linq;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2231 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Placeholders: {0} is the event name or type and {1} is this event's key; in MENSAGEM_02,
        /// {2} is the earlier event's key.
        /// </summary>
        private const string MENSAGEM_01 = "Evento {0}, não pode ser enviado agora, deve ser verificado se existem pendências para o colaborador, chave {1}.";
        private const string MENSAGEM_02 = "Evento {0}, motivo de afastamento atual,  chave {1}, diferente do motivo anterior que está com crítica no Comunicador,  chave {2}.";
        private const string MENSAGEM_03 = "Evento {0}, Evento de data de início de afastamento deve estar valido pelo Comunicador, chave {1}.";

        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento == EnumEvento.S2231)
                return true;
            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                // Operations other than inclusion and alteration take no action here.
                switch (ObterOperacaoEventoNaoPeriodico(eventoNaFila))
                {
                    case EnumOperacaoEvento.Inclusao:
                        {
                            this.Incluir(eventoNaFila);

                            break;
                        }
                    case EnumOperacaoEvento.Alteracao:
                        {
                            this.Retificar(eventoNaFila);
                            break;
                        }
                }
            }
            base.Processar(eventoNaFila);
        }

        private void Incluir(EventoNaFila eventoNaFila)
        {
            bool podeProcessar = this.PodeProcessarCessaoOrdemCronologica(eventoNaFila);

            if (podeProcessar)
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            else
            {
                logger.Info(string.Format(MENSAGEM_01, eventoNaFila.Nm_Evento, eventoNaFila.Chave_Evento));
                operacoesFilaGP.VoltarEventoParaFila(eventoNaFila);
            }
        }
        private void Retificar(EventoNaFila parFilaEvento)
        {
            var handlerRetificarS2231 = new RetificadorS2231();
            handlerRetificarS2231.Retificar(parFilaEvento);
        }

        /// <summary>
        /// Example: the current event has ID 10 and an earlier event with ID 7 was processed. If
        /// the communicator reports ID 7 as INCORRETO, the keys are equal, and the current XML has
        /// only dtTermCessao, the result is false. If ID 7 is CORRETO, the result is true.
        /// </summary>
        private bool PodeProcessarCessaoOrdemCronologica(EventoNaFila evento)
        {

            var chaveEvento = (ChaveS2231)evento.Chave;
            var listEvntS2231 = operacoesFilaGP.ObterEventosPorMatricula(chaveEvento.TpInsc, chaveEvento.NrInsc, chaveEvento.CdMatricula, chaveEvento.SqContrato, "S2231");


            if (listEvntS2231.Count > 0)
            {
                // eventos pendentes pegam os eventos com status pendente, pronto para ser enviado,
                // processando, pronto para ser consultado e se falhar, o agendado que esta pronto para ser enviado novamente.
                //O sistema trabalha com paralelo, precisa desses status para garantir que esperara algum evento anterior ser processado, principalmante para acoes do mesmo colaborador,
                // esse processo tem que acontecer em ordem, 1 esperar a finalizacao do outro.
                if(listEvntS2231.Any(e=> e.ID<evento.ID && (e.EhEventoPendente || e.EhEventoProcessando || e.EhEventoComFalha || e.EhEventoAgendado)))
                return false;


                // Takes the first earlier processed event in the order the list was returned,
                // which is not necessarily the nearest by ID.
                var eventoProcessado = listEvntS2231.Where(e=> e.ID<evento.ID && e.EhEventoProcessado).FirstOrDefault();

                if (eventoProcessado == null)
                    return true;

                // A null result from the communicator, or a CORRETO status, lets the event
                // proceed.
                var evtComunicador = apiComunicador.ConsultarStatusEvento(eventoProcessado.Id_xml_evento);

                if (evtComunicador == null)
                    return true;

                if (evtComunicador.Status == StatusEventoComunicador.CORRETO)
                    return true;
                // An earlier event the communicator has not accepted, whose key differs from this
                // one, blocks sending.
                if (eventoProcessado.Chave != evento.Chave)
                {
                    logger.Info(string.Format(MENSAGEM_02, evento.Chave.EnumEvento.ToString(), evento.Chave, eventoProcessado.Chave));
                    return false;
                }

                // With the same key, a record that only ends the cession is held until the earlier
                // event is accepted.
                if (EhFimCessao(evento))
                {
                    logger.Info(string.Format(MENSAGEM_03, evento.Chave.EnumEvento.ToString(), evento.Chave));
                    return false;
                }


            }

            return true;
        }

        /// <summary>
        /// Substring checks on the raw XML text: true when dtTermCessao appears and dtIniCessao
        /// does not.
        /// </summary>
        private bool EhFimCessao(EventoNaFila evento)
        {
            // se não possui o tag de inicio de cessão mais possui o de fim
            return !evento.Xml_Evento.Contains("dtIniCessao") && evento.Xml_Evento.Contains("dtTermCessao");
        }
    }
}
