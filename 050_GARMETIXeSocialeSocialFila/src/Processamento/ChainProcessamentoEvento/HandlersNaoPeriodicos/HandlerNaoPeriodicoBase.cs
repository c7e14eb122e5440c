/*
 * Shared logic for handlers of non-periodic events: deciding whether an event is an inclusion or a
 * retification, and holding events back based on the state of the worker's other events in the
 * queue and in the communicator. Queue lookups go through daoFila and operacoesFilaGP, and each
 * candidate event that is examined is confirmed with a call to
 * apiComunicador.ConsultarStatusEvento. Subclasses call ObterOperacaoEventoNaoPeriodico to route
 * an event, and the Pode and Possui checks to decide whether it may be sent now.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using System;
using System.Linq;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public abstract class HandlerNaoPeriodicoBase : HandlerEventoBase
    {
        /// <summary>
        /// Verifica se existe eventos no comunicador para as chaves do funcionario
        /// </summary>
        /// <param name="evtNaFila"></param>
        protected bool PossuiS2200ouS2300ouS2400Valido(EventoNaFila evtNaFila)
        {
            // Despite its name, the flag holds the result for all three keys. The worker's S-2200
            // key is tried first, then S-2300, then S-2400, and each later key is queried only
            // while no earlier one has been found CORRETO.
            var possuiS2200 = false;
            // Deletion events skip the check and always pass.
            if (evtNaFila.TipoEvento == EnumEvento.S3000)
            {
                return true;
            }
            else if (EventoUtils.EhEventoNaoPeriodico(evtNaFila.TipoEvento))
            {
                // The event's key is parsed according to its type and cast to ChaveFuncionario,
                // from which the S-2200, S-2300 and S-2400 keys for the same worker are derived.
                var chaveFunc = (ChaveFuncionario)EventoUtils.ObterChavePorEvento(evtNaFila.TipoEvento, evtNaFila.Chave_Evento);

                var chaveS2200 = chaveFunc.ToChaveS2200();
                // Only queue entries whose sending has concluded are considered; the latest of
                // them is the one whose communicator status decides the result.
                var ev = daoFila.ObterEventoPorChave(chaveS2200).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
                if (ev != null && ev.Count > 0)
                {
                    var evento = ev.Last(); //pesquisas são feitas com order by, portanto o ultimo evento da lista será o mais novo
                    var s2200noComunicador = apiComunicador.ConsultarStatusEvento(evento.Id_xml_evento);
                    possuiS2200 = s2200noComunicador.Status == StatusEventoComunicador.CORRETO;
                }

                if (!possuiS2200)
                {
                    var chavePorFunc = chaveFunc.ToChaveS2300();
                    var cargoPorFunc = daoFila.ObterEventoPorChave(chavePorFunc).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();

                    if (cargoPorFunc != null && cargoPorFunc.Count > 0)
                    {
                        var evento = cargoPorFunc.Last(); //pesquisas são feitas com order by, portanto o ultimo evento da lista será o mais novo
                        var s2300noComunicador = apiComunicador.ConsultarStatusEvento(evento.Id_xml_evento);
                        possuiS2200 = s2300noComunicador.Status == StatusEventoComunicador.CORRETO;
                    }
                }

                if (!possuiS2200)
                {
                    var chavePorFunc = chaveFunc.ToChaveS2400();
                    var remPorFunc = daoFila.ObterEventoPorChave(chavePorFunc).Where(p => p.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();

                    if (remPorFunc != null && remPorFunc.Count > 0)
                    {
                        var evento = remPorFunc.Last(); //pesquisas são feitas com order by, portanto o ultimo evento da lista será o mais novo
                        var s2400noComunicador = apiComunicador.ConsultarStatusEvento(evento.Id_xml_evento);
                        possuiS2200 = s2400noComunicador.Status == StatusEventoComunicador.CORRETO;
                    }
                }
            }
            
            // An event that is neither S-3000 nor non-periodic returns false, as does a worker
            // with no concluded entry under any of the three keys.
            return possuiS2200;
        }

        /// <summary>
        /// A retification is never an inclusion. Otherwise the event is an inclusion when its
        /// previous entry is absent from the communicator, or when that entry was rejected as
        /// INCORRETO and has no receipt.
        /// </summary>
        public bool EhInclusao(EventoNaFila eventoNaFila)
        {
            if (EhRetificacao(eventoNaFila))
            {
                return false;
            }
            else
            {
                if (!EventoExisteNoComunicador(eventoNaFila))
                {
                    return true;
                }
                else
                {
                    return EventoAnteriorIncorretoESemRecibo(eventoNaFila);
                }
            }
        }

        public bool EhRetificacao(EventoNaFila eventoNaFila)
        {
            return EventoUtils.EhEventoDeRetificacao(eventoNaFila.Xml_Evento);
        }

        /// <summary>
        /// Starts from Inclusao, so an event that is neither an inclusion nor a retification is
        /// still returned as Inclusao; that is the case where the previous entry exists and was not
        /// rejected without a receipt. HandlerS2300.Incluir rechecks EhInclusao to tell that case
        /// apart.
        /// </summary>
        protected virtual EnumOperacaoEvento ObterOperacaoEventoNaoPeriodico(EventoNaFila eventoNaFila)
        {
            EnumOperacaoEvento operacao = EnumOperacaoEvento.Inclusao;

            if (EhInclusao(eventoNaFila))
            {
                operacao = EnumOperacaoEvento.Inclusao;
            }
            else if (EhRetificacao(eventoNaFila))
            {
                operacao = EnumOperacaoEvento.Alteracao;
            }

            return operacao;
        }

        /// <summary>
        /// True when any deletion event for the key is still pending processing, scheduled or
        /// failed; other statuses do not count.
        /// </summary>
        public bool ExisteS3000Pendente(ChaveEventoBaseGP chave)
        {
            return operacoesFilaGP.ObterEventosDeExclusaoPorChave(chave).Where(ev => ev.Status == StatusEventoFilaESocial.ProcessamentoPendente || ev.Status == StatusEventoFilaESocial.EventoAgendado || ev.Status == StatusEventoFilaESocial.Falha).Count() > 0;
        }

        /// <summary>
        /// The event's Chave is cast to ChaveS2299, so any other key type throws. Its inscription,
        /// matricula and contract sequence select the worker's queued events.
        /// </summary>
        protected bool PodeProcessarDesligamento(EventoNaFila evento)
        {
            var chaveDoEvtDesligamento = (ChaveS2299)evento.Chave;
            var eventosDoFuncionario = operacoesFilaGP.ObterEventosPorMatricula(chaveDoEvtDesligamento.TpInsc, chaveDoEvtDesligamento.NrInsc, chaveDoEvtDesligamento.CdMatricula, chaveDoEvtDesligamento.SqContrato);

            if (eventosDoFuncionario != null)
            {
                // The S-2299 and S-2399 termination events are left out, so the event being
                // checked and any other termination do not block it.
                eventosDoFuncionario = eventosDoFuncionario.Where(e => e.Evento.EnumEvento != EnumEvento.S2299 && e.Evento.EnumEvento != EnumEvento.S2399).ToList();

                // Any remaining event that is pending, processing, failed or scheduled blocks the
                // termination, and the block is logged with the key.
                if (eventosDoFuncionario.Any(e => e.EhEventoPendente || e.EhEventoProcessando || e.EhEventoComFalha || e.EhEventoAgendado))
                {
                    logger.Info("Colaborador possui eventos pendentes antes da rescisão. Chave: " + evento.Chave_Evento);
                    return false;
                }

                //Validação S-2205
                var eventoS2205 = eventosDoFuncionario.Where(e => e.Evento.EnumEvento == EnumEvento.S2205 && e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList().FirstOrDefault();

                if (eventoS2205 != null) //Versão final da regra -> RN 030
                {
                    var statusNoComunicador = apiComunicador.ConsultarStatusEvento(eventoS2205.Id_xml_evento);

                    if (statusNoComunicador == null || statusNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }

                //Validação S-2206
                var eventoS2206 = eventosDoFuncionario.Where(e => e.Evento.EnumEvento == EnumEvento.S2206 && e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList().FirstOrDefault();

                if (eventoS2206 != null) //Versão final da regra -> RN 040
                {
                    var statusNoComunicador = apiComunicador.ConsultarStatusEvento(eventoS2206.Id_xml_evento);

                    if (statusNoComunicador == null || statusNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }

                //Validação S-2306
                var eventoS2306 = eventosDoFuncionario.Where(e => e.Evento.EnumEvento == EnumEvento.S2306 && e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList().FirstOrDefault();

                if (eventoS2306 != null) //Versão final da regra -> RN 050
                {
                    var statusNoComunicador = apiComunicador.ConsultarStatusEvento(eventoS2306.Id_xml_evento);

                    if (statusNoComunicador == null || statusNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }

                //Validação S-2230
                var eventoS2230 = eventosDoFuncionario.Where(e => e.Evento.EnumEvento == EnumEvento.S2230 && e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList().FirstOrDefault();

                if (eventoS2230 != null) //Versão final da regra -> RN 060
                {
                    var statusNoComunicador = apiComunicador.ConsultarStatusEvento(eventoS2230.Id_xml_evento);

                    if (statusNoComunicador == null || statusNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }

                //Validação S-2231
                var eventoS2231 = eventosDoFuncionario.Where(e => e.Evento.EnumEvento == EnumEvento.S2231 && e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList().FirstOrDefault();

                if (eventoS2231 != null) //Versão final da regra -> RN 070
                {
                    var statusNoComunicador = apiComunicador.ConsultarStatusEvento(eventoS2231.Id_xml_evento);

                    if (statusNoComunicador == null || statusNoComunicador.Status != StatusEventoComunicador.CORRETO)
                    {
                        return false;
                    }
                }

            }

            // Also reached when the worker's event list is null, so a worker with no queued events
            // passes.
            return true;
        }

        /// <summary>
        /// Picks the start date by the shape of the XML: dtAdm when an infoCeletista tag is
        /// present, dtInicio for an evtTSVInicio event, and dtExercicio otherwise; a null event is
        /// never future.
        /// </summary>
        protected bool EhAdmissaoEmDataFutura(EventoNaFila evento)
        {
           
            DateTime dataAtual = DateTime.Now;
            string scDtAdiantada;
            DateTime dtDatAdiantada = DateTime.MinValue ;

            if (evento == null)
            { 
                return false;
            }

            if (XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "infoCeletista") != null)
            {
                scDtAdiantada = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "dtAdm");
            }
            // RN 120 da versão 1.3 do layout para estagiário ...
            else if (XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "evtTSVInicio") != null)
            {
                scDtAdiantada = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "dtInicio");
            }
            else
            {
                scDtAdiantada = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "dtExercicio");
            }

            // Convert.ToDateTime parses with the current culture and throws on text it cannot
            // parse.
            dtDatAdiantada = Convert.ToDateTime(scDtAdiantada);

            // The comparison uses the current time, not just the date. A start date of today
            // parses to midnight, which is earlier than now, so only dates after the present
            // moment count as future.
            if (dataAtual > dtDatAdiantada)
            {
                return false;
            }

            return true;

        }

        /// <summary>
        /// Class-level logger used by PodeProcessarDesligamento, separate from the per-type Logger
        /// inherited from HandlerEventoBase.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
    }
}
