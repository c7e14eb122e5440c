/*
 * Handles queued S2200 events by the operation the base class reports for them. An inclusion that
 * EhInclusao accepts may first copy the termination date of the previous queued event into its XML
 * when a reinstatement is detected, and is then sent to the communicator. An inclusion that
 * EhInclusao rejects is marked as regenerated, and S2205 and S2206 events are queued from the same
 * key. An alteration goes to RetificadorS2200, and an exclusion does nothing here.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2205;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2206;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire;
using NLog;
using System;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2200 : HandlerNaoPeriodicoBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            if (parFilaEvento.TipoEvento == EnumEvento.S2200)
                return true;

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                // No Exclusao branch does any work here, and base.Processar below runs whether or
                // not this handler acted on the event.
                switch (ObterOperacaoEventoNaoPeriodico(eventoNaFila))
                {
                    case EnumOperacaoEvento.Exclusao:
                        break;
                    case EnumOperacaoEvento.Inclusao:
                        Incluir(eventoNaFila);
                        break;
                    case EnumOperacaoEvento.Alteracao:
                        Retificar(eventoNaFila);
                        break;
                    default:
                        break;
                }
            }

            base.Processar(eventoNaFila);
        }

        #region [METODOS]

        private void Incluir(EventoNaFila eventoNaFila)
        {
            // When EhInclusao returns false, the branch below handles the event as regenerated
            // instead of sending it.
            if (EhInclusao(eventoNaFila))
            {
                EhAdmissaoEmDataFutura(eventoNaFila);
                if (EhFuncionarioReintegrado((ChaveS2200)eventoNaFila.Chave))
                {
                    // This must run before EnviarParaComunicador, because it rewrites Xml_Evento.
                    // Sending first would send the unmodified XML.
                    TratarFuncionarioReintegrado(eventoNaFila);
                }
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
            else
            {
                // The event ID is passed on as the origin of the S2205 and S2206 events that are
                // created.
                operacoesFilaGP.AlterarStatusParaRegerado(eventoNaFila);
                // Faz o procedimento para colocar os eventos de alteração de dados contratuais na fila
                GerarAlteracaoS2200(eventoNaFila.Chave, eventoNaFila.ID);
            }
        }

        private void Retificar(EventoNaFila parFilaEvento)
        {
            new RetificadorS2200().Retificar(parFilaEvento);
        }

        private void TratarFuncionarioReintegrado(EventoNaFila eventoNaFila)
        {
            try
            {
                // With no previous queued event, nothing is changed and the event is sent as it
                // is.
                if (eventoNaFila.EventoAnteriorNaFila != null)
                {
                    DateTime? dt_demissao = EventoUtils.RetornaDtDesligEvento(eventoNaFila.EventoAnteriorNaFila.Xml_Evento);


                    // The date is copied only when it was read and is later than
                    // DateTime.MinValue.
                    if (dt_demissao.HasValue && dt_demissao.Value > DateTime.MinValue)
                    {
                        // Trata o evento S2200 reintegrado colocando o mesmo dtDeslig do evento S2299 excluído
                        var newEvento = GARMETIX.GP.Utils.ReflectionUtils.SetPropertyValue(eventoNaFila.Evento, "evtAdmissao.vinculo.desligamento.dtDeslig", dt_demissao.Value);
                        eventoNaFila.Evento = (EventoBase)newEvento;

                        // Xml_Evento is serialized again from the modified object so the stored
                        // XML matches it, and daoFila.Update then saves both.
                        eventoNaFila.Xml_Evento = XMLHelper.Serialize(eventoNaFila.Evento); ;
                        daoFila.Update(eventoNaFila);

                    }
                }
            }
            catch (Exception ex)
            {

                // The exception is logged and rethrown, so Incluir stops before sending.
                Logger.Error(ex);
                throw ex;
            }
        }

        private bool EhFuncionarioReintegrado(ChaveS2200 ChaveS2200)
        {
            // The S2298 key is built with DateTime.MinValue as its date argument.
            var chaveFuncionario = (ChaveS2298)ChaveS2200.ToChaveS2298(DateTime.MinValue);
            // The worker counts as reinstated if any queued S2298 for this key has status
            // EnvioConcluido. The ordering does not affect the count that is tested.
            var eventos = daoFila.ObterEventoPorChave(chaveFuncionario).OrderByDescending(p => p.ID).Where(e => e.Status == StatusEventoFilaESocial.EnvioConcluido || e.Status == StatusEventoFilaESocial.EnvioConcluido).ToList();
            if (eventos.Count > 0)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Copies six fields from the S2200 key (company, layout version, matricula, contract,
        /// inscription type and number) into new S2205 and S2206 keys. The cast throws if chave is
        /// not a ChaveS2200.
        /// </summary>
        protected void GerarAlteracaoS2200(ChaveEventoBase chave, long idEventoOrigem)
        {

            ChaveS2200 ChaveS2200 = (ChaveS2200)chave;

            Operacoes_S2205 operacoesS2205 = new Operacoes_S2205(ConnectionFactory.ConexoesGP.CaminhoINI);
            Operacoes_S2206 operacoesS2206 = new Operacoes_S2206(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2205 chaveS2205 = new ChaveS2205();
            chaveS2205.CdEmpresa = ChaveS2200.CdEmpresa;
            chaveS2205.VersaoLayout = ChaveS2200.VersaoLayout;
            chaveS2205.CdMatricula = ChaveS2200.CdMatricula;
            chaveS2205.SqContrato = ChaveS2200.SqContrato;
            chaveS2205.TpInsc = ChaveS2200.TpInsc;
            chaveS2205.NrInsc = ChaveS2200.NrInsc;

            // If a valid S2205 already exists it is excluded before the new one is included, and
            // S2206 follows the same order, using Alterar.
            if (operacoesS2205.PossuiS2205Valido(chaveS2205))
            {
                operacoesS2205.Excluir(chaveS2205);
            }
            operacoesS2205.Incluir(chaveS2205, idEventoOrigem);

            ChaveS2206 chaveS2206 = new ChaveS2206();
            chaveS2206.CdEmpresa = ChaveS2200.CdEmpresa;
            chaveS2206.VersaoLayout = ChaveS2200.VersaoLayout;
            chaveS2206.CdMatricula = ChaveS2200.CdMatricula;
            chaveS2206.SqContrato = ChaveS2200.SqContrato;
            chaveS2206.TpInsc = ChaveS2200.TpInsc;
            chaveS2206.NrInsc = ChaveS2200.NrInsc;
            if (operacoesS2206.PossuiS2206Valido(chaveS2206))
            {
                operacoesS2206.Excluir(chaveS2206);
            }
            operacoesS2206.Alterar(chaveS2206, idEventoOrigem);
        }

        #endregion
    }
}
