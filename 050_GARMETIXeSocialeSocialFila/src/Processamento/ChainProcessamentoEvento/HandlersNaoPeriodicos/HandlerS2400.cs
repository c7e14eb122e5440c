/*
 * Handles S2400 queue events in the processing chain. Exclusions get no action here, and
 * alterations are passed to RetificadorS2400. An inclusion that EhInclusao accepts is adjusted for
 * reintegration and then sent to the communicator. One it rejects is marked regenerated and an
 * S2405 is generated in its place. A queued S2298 for the same registration and contract, with
 * status pending or scheduled, counts as a reintegration. In that case the termination date from
 * the previous queued event is copied into the admission XML before sending. base.Processar always
 * runs afterwards.
 */
using System;
using System.Linq;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2405;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2400 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Processa Evento S2400
        /// </summary>
        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            if (parFilaEvento.TipoEvento == EnumEvento.S2400)
                return true;
            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                switch (ObterOperacaoEventoNaoPeriodico(eventoNaFila))
                {
                    // Exclusion is left to other parts of the chain; this handler does nothing
                    // with it.
                    case EnumOperacaoEvento.Exclusao:
                        {
                            break;
                        }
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
            if (EhInclusao(eventoNaFila))
            {

                // Trata reintegração
                // Verifica se o evento eh Admissao em data futura
                this.EhAdmissaoEmDataFutura(eventoNaFila);

                // Verifica se é funcionario reintegrado 
                if (EhFuncionarioReintegrado((ChaveS2400)eventoNaFila.Chave))
                {
                    // Runs before EnviarParaComunicador so that the XML sent already carries the
                    // copied termination date.
                    this.TratarFuncionarioReintegrado(eventoNaFila);
                }

                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);

            }
            else
            {
                // The S2405 is created with this event's ID as its origin, after the status
                // change.
                operacoesFilaGP.AlterarStatusParaRegerado(eventoNaFila);
                this.GerarAlteracaoS2400(eventoNaFila.Chave, eventoNaFila.ID);
            }
        }
        private void Retificar(EventoNaFila parFilaEvento)
        {
            var retificador = new RetificadorS2400();
            retificador.Retificar(parFilaEvento);
        }

        /// <summary>
        /// Caso o funcinario foi demitido e reintegrado o sistema coloca o mesmo atual do evento da demissão 
        /// anterior para evitar duplo dismiss
        /// </summary>
        /// <param name="eventoNaFila"></param>
        private void TratarFuncionarioReintegrado(EventoNaFila eventoNaFila)
        {
            try
            {
                // With no previous queued event, the event is left unchanged.
                if (eventoNaFila.EventoAnteriorNaFila != null)
                {
                    var dtDemis = EventoUtils.RetornaDtDesligEvento(eventoNaFila.EventoAnteriorNaFila.Xml_Evento);
                    // Only a real date is copied; a missing value or DateTime.MinValue skips the
                    // change.
                    if (dtDemis.HasValue && dtDemis > DateTime.MinValue)
                    {
                        // Sets the value through the property path on the Evento object, then
                        // re-serializes so that Xml_Evento matches, and persists the result.
                        eventoNaFila.Evento = (EventoBase)ReflectionUtils.SetPropertyValue(eventoNaFila.Evento, "evtAdmissao.vinculo.desligamento.dtDeslig", dtDemis);
                        eventoNaFila.Xml_Evento = XMLHelper.Serialize(eventoNaFila.Evento);
                        this.daoFila.Update(eventoNaFila);
                    }
                }
            }
            catch (Exception ex)
            {
                // Logs the error and then rethrows, so the caller still sees the failure.
                Logger.Error(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Caso exista uma demissão na fila o funcionario foi demitido e reintegrado
        /// </summary>
        /// <param name="ChaveS2400"></param>
        /// <returns></returns>
        private bool EhFuncionarioReintegrado(ChaveS2400 ChaveS2400)
        {
            // The S2298 key is built with DateTime.MinValue as its date before the queue is
            // searched for it.
            var chaveS2298 = ChaveS2400.ToChaveS2298(DateTime.MinValue);
            var eventosRecentes = this.daoFila.ObterEventoPorChave(chaveS2298);
            var DemissoesNaoProcessadas = eventosRecentes.OrderByDescending(eve => eve.ID).Where(eve => eve.Status == StatusEventoFilaESocial.ProcessamentoPendente || eve.Status == StatusEventoFilaESocial.EventoAgendado).ToList();

            if (DemissoesNaoProcessadas.Count > 0)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Copies the company, layout version, registration, contract and inscription type and
        /// number into a new S2405 key; any other fields of that key keep their defaults.
        /// </summary>
        protected void GerarAlteracaoS2400(ChaveEventoBase chave, long idEventoOrigem)
        {
            var chaveS2400 = (ChaveS2400)chave;
            Operacoes_S2405 operacoesS2405 = new Operacoes_S2405(ConnectionFactory.ConexoesGP.CaminhoINI);
            var chaveS2405 = new ChaveS2405();

            chaveS2405.CdEmpresa = chaveS2400.CdEmpresa;
            chaveS2405.VersaoLayout = chaveS2400.VersaoLayout;
            chaveS2405.CdMatricula = chaveS2400.CdMatricula;
            chaveS2405.SqContrato = chaveS2400.SqContrato;
            chaveS2405.TpInsc = chaveS2400.TpInsc;
            chaveS2405.NrInsc = chaveS2400.NrInsc;

            operacoesS2405.Incluir(chaveS2405, idEventoOrigem);
        }
    }
}
