/*
 * Builds S-2230 eSocial temporary-leave events for an employee contract and puts them on the send
 * queue, either inserted at once or scheduled for a later date. Incluir is the central path: it
 * checks the initial-load and dismissal gates, loads event data from DAOS2230, and turns it into
 * layout objects through EventoEsociaHandler. It then sends each object to ProcessarAfastamento or
 * ProcessarAfastamentoFerias, which choose between inserting and scheduling. Retificar,
 * RetornoAfastamento, ExcluirRetorno and TratarRecisaoEmFerias first read events already on the
 * queue, then combine exclusions through Operacoes_S3000 with fresh Incluir calls. _ehCargaInicial
 * is instance state: Incluir writes it and both Processar methods read it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.eSocialFila.Operacoes.S3000;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL.eSocial;
using GARMETIX.GP.DAL.eSocial.Eventos;
using GARMETIX.GP.Utils;
using v_S_01_00_00 = GARMETIX.eSocial.Layouts.v_S_01_00_00;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    /// <summary>
    /// Relies on members that are not declared here (operacoesFila, DAOFila, Logger,
    /// FuncionarioEstaDemitido, CargaInicialDoEventoJaFoiEnviada, ObterDataInicioNaoPeriodicos), so
    /// it needs the base class to be configured before any operation runs.
    /// </summary>
    public class Operacoes_S2230 : OperacoesContratoBase
    {
        /// <summary>
        /// Written at the start of every Incluir call and read later by the Processar methods.
        /// CargaInicial does not set it, so those methods see whatever value the last Incluir on
        /// this instance left.
        /// </summary>
        private bool _ehCargaInicial;
        /// <summary>
        /// Holds the most recent formatted error text built in the catch blocks of Incluir or
        /// Excluir.
        /// </summary>
        protected string _mensagemCritica;

        /// <summary>
        /// Used by Excluir for deletions. It is created only by the parameterless constructor and
        /// by Configurar(string).
        /// </summary>
        private Operacoes_S3000 operacoesS3000;

        /// <summary>
        /// Source of the contract's leave periods for CargaInicial.
        /// </summary>
        private DAOAfastamentoESocial daoAfastamentoESocial;

        private DAOS2230 DAO { get; set; }

        public DateTime DataAgendamento { get; private set; }

        /// <summary>
        /// Builds every dependency from the shared ConnectionFactory. The cast used to read the INI
        /// path throws InvalidCastException if ConexoesGP is not that concrete connection type.
        /// </summary>
        public Operacoes_S2230()
        {
            DAO = new DAOS2230(ConnectionFactory.ConexoesGP as IConexoesGP, ConnectionFactory.ConexoesExtrator as IConexoesExtrator);
            daoAfastamentoESocial = new DAOAfastamentoESocial(ConnectionFactory.ConexoesGP as IConexoesGP, ConnectionFactory.ConexoesExtrator as IConexoesExtrator);
            operacoesS3000 = new Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
        }

        /// <summary>
        /// Delegates to the overridable Configurar, which runs the base setup before the DAOs are
        /// created.
        /// </summary>
        public Operacoes_S2230(string caminhoGPCETIL)
        {
            Configurar(caminhoGPCETIL);
        }

        /// <summary>
        /// Replaces only the DAO; every other dependency keeps whatever the instance already holds.
        /// </summary>
        public void Configurar(string caminhoGPCETIL, DAOS2230 dao)
        {
            DAO = dao;
        }

        /// <summary>
        /// Sets the DAO and the queue DAO from the arguments, but builds the leave DAO from
        /// ConnectionFactory, so that factory must already hold connections.
        /// </summary>
        public void Configurar(string caminhoGPCETIL, DAOS2230 dao, GARMETIX.Extrator.DAL.DAOFila daoFila, Operacoes_S3000 operacoesS3000)
        {
            DAO = dao;
            DAOFila = daoFila;
            daoAfastamentoESocial = new DAOAfastamentoESocial(ConnectionFactory.ConexoesGP as IConexoesGP, ConnectionFactory.ConexoesExtrator as IConexoesExtrator);
        }

        /// <summary>
        /// The base setup runs first, then DAO, operacoesS3000 and the leave DAO are rebuilt from
        /// the connection factory.
        /// </summary>
        public override void Configurar(string caminhoGPCETIL)
        {
            base.Configurar(caminhoGPCETIL);
            DAO = new DAOS2230(ConnectionFactory.ConexoesGP as IConexoesGP, ConnectionFactory.ConexoesExtrator as IConexoesExtrator);
            operacoesS3000 = new Operacoes_S3000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
            daoAfastamentoESocial = new DAOAfastamentoESocial(ConnectionFactory.ConexoesGP as IConexoesGP, ConnectionFactory.ConexoesExtrator as IConexoesExtrator);
        }

        /// <summary>
        /// Queues S-2230 events for an employee's leaves that are still relevant at the
        /// initial-load limit date of the company. Each leave is turned into its own key and event
        /// data, then routed the same way Incluir routes them.
        /// </summary>
        public List<CamposCritica> CargaInicial(ChaveFuncionario chaveFuncionario)
        {
            var camposCriticas = new List<CamposCritica>();
            var datLimiteCargaInicial = ObterDataInicioNaoPeriodicos(chaveFuncionario.CdEmpresa);

            var listaAfastamentos = daoAfastamentoESocial.ObterAfastamentos(chaveFuncionario.CdEmpresa, chaveFuncionario.CdMatricula, chaveFuncionario.SqContrato);
            // Keeps leaves that end on or after the limit but do not start exactly on it. With the
            // limit on day 10, a leave from day 1 to day 20 is kept, one starting on day 10 is
            // dropped, and one ending on day 5 is dropped.
            var afastamentosDesdeCargaInicial = listaAfastamentos.Where(a => a.Fim >= datLimiteCargaInicial && a.Inicio != datLimiteCargaInicial).ToList();

            foreach (var item in afastamentosDesdeCargaInicial)
            {
                // The motive code decides whether the vacation scheduling rules or the general
                // leave rules are applied below.
                var tipoGeracao = EventoUtils.BuscarTipoAfastamentoTemporario(item.CodigoMotivoESocial);

                var chaveS2230 = chaveFuncionario.ToChaveS2230(item.Inicio, item.Fim, item.CodigoMotivoESocial);

                // Data is always read as an original event, with no rescission date.
                var dados = DAO.ObterDadosEvento(chaveS2230, tipoGeracao, IndicacaoRetificacao.Original, null);

                foreach (var evento in EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S2230, chaveS2230.VersaoLayout))
                {
                    // For a leave that is active on the limit date: if both start and end are
                    // valid, the start is cleared to MinValue so the event carries only the end;
                    // if only the start is valid, the event is skipped.
                    if (item.VigenteEm(datLimiteCargaInicial))
                    {
                        var evtLoop = (v_S_01_00_00.S2230.IS2230)evento;
                        if (Date.EhDataValida(evtLoop.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast) && Date.EhDataValida(evtLoop.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast))
                            evtLoop.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast = DateTime.MinValue;
                        else if (Date.EhDataValida(evtLoop.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast))
                            continue;
                    }

                    // Vacation leaves are scheduled by ProcessarAfastamentoFerias; all others go
                    // through ProcessarAfastamento with no origin event id.
                    if (tipoGeracao == TipoGeracaoAfastTemporario.Ferias)
                    {
                        ProcessarAfastamentoFerias(evento, chaveS2230);
                    }
                    else
                    {
                        ProcessarAfastamento(evento, chaveS2230, 0);
                    }
                }
            }

            return camposCriticas;
        }

        /// <summary>
        /// Schedules a vacation event; it never inserts one for immediate sending. The send date
        /// starts as today and moves to the leave start or leave end when either date makes that
        /// reasonable.
        /// </summary>
        private void ProcessarAfastamentoFerias(IEventoEsocial evento, ChaveS2230 chave)
        {
            var eventoS2230 = (v_S_01_00_00.S2230.IS2230)evento;

            var dtIniAfastamento = eventoS2230.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast;
            var dtTermAfastamento = eventoS2230.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast;

            var dataAgendamento = DateTime.Now.Date;
            // With today as day 10: a start on day 15 schedules on day 15; a start on day 5 with
            // an end on day 8 schedules on day 8; a start on day 5 with an end on day 20 keeps day
            // 10. A MinValue date never takes part in the choice.
            if (dtIniAfastamento != DateTime.MinValue && dtIniAfastamento >= dataAgendamento)
            {
                dataAgendamento = dtIniAfastamento;
            }
            else if (dtTermAfastamento != DateTime.MinValue && dtTermAfastamento <= dataAgendamento)
            {
                dataAgendamento = dtTermAfastamento;
            }

            // The origin event id is always 0 on this path, and the initial-load flag comes from
            // the instance field.
            operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, 0, dataAgendamento);
        }

        /// <summary>
        /// Chooses between queueing the event for immediate sending (Inserir) and scheduling it for
        /// a date (AgendarEnvio), using the leave dates and the length of the leave as reported by
        /// Date.DiferencaEmDias.
        /// </summary>
        private void ProcessarAfastamento(IEventoEsocial evento, ChaveS2230 chave, long idEventoOrigem)
        {
            var eventoS2230 = (v_S_01_00_00.S2230.IS2230)evento;

            var dtIniAfastamento = eventoS2230.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast;
            var dtTermAfastamento = eventoS2230.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast;

            // During the initial load nothing is inserted directly; every event is scheduled,
            // either on its start date or on its end date.
            if (_ehCargaInicial)
            {
                // Fifteen days is the cut-off: a difference of 10 schedules on the start date, and
                // a difference of 20 schedules on the end date.
                if (Date.DiferencaEmDias(dtIniAfastamento, dtTermAfastamento) <= 15)
                {
                    operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, idEventoOrigem, dtIniAfastamento);
                }
                else
                {

                    operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, idEventoOrigem, dtTermAfastamento);
                }
            }
            else
            {
                // An open leave with a future start waits until that start; an open leave that has
                // already begun is queued now.
                if (!Date.EhDataValida(dtTermAfastamento))
                {
                    if (dtIniAfastamento > DateTime.Today)
                    {
                        operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, idEventoOrigem, dtIniAfastamento);
                    }
                    else
                    {
                        operacoesFila.Inserir(chave.CdEmpresa, evento, chave, _ehCargaInicial, idEventoOrigem);
                    }
                }
                else
                {
                    // A closed leave whose difference is 15 or less is queued now; a longer one is
                    // held until its end date.
                    if (Date.DiferencaEmDias(dtIniAfastamento, dtTermAfastamento) <= 15)
                    {
                        operacoesFila.Inserir(chave.CdEmpresa, evento, chave, _ehCargaInicial, idEventoOrigem);
                    }
                    else
                    {
                        operacoesFila.AgendarEnvio(chave.TpInsc, chave.NrInsc, evento, chave, _ehCargaInicial, idEventoOrigem, dtTermAfastamento);
                    }
                }
            }
        }

        /// <summary>
        /// Generates and queues the S-2230 events for one leave key. Every early exit returns an
        /// empty list, and exceptions are turned into a blocking critique rather than thrown, so
        /// callers read the outcome from the returned list.
        /// </summary>
        public List<CamposCritica> Incluir(ChaveS2230 chave, TipoGeracaoAfastTemporario tpGeracaoAfastTemporario, long idEventoOrigem = 0, bool ehCargaInicial = false, IndicacaoRetificacao indRetif = IndicacaoRetificacao.Original, bool aceitaFuncionarioDemitido = false, DateTime? dataRecisao = null)
        {
            _ehCargaInicial = ehCargaInicial;
            var camposCriticas = new List<CamposCritica>();

            // Outside the initial load, nothing is generated until the initial load of S-2200 or
            // S-2300 has been sent for the company.
            if (!ehCargaInicial && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2200) && !CargaInicialDoEventoJaFoiEnviada(chave.CdEmpresa, EnumEvento.S2300))
                return camposCriticas;

            // Callers such as TratarRecisaoEmFerias pass aceitaFuncionarioDemitido so they can
            // still act on a dismissed employee.
            if (!aceitaFuncionarioDemitido)
                if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
                    return camposCriticas;

            Logger.Info("Inclusão - Chave: " + JSONHelper.Serialize(chave) + " Tipo Afastamento " + tpGeracaoAfastTemporario);
            try
            {
                List<object> dados = null;

                // Regra: Carga Inicial -> Gera evento completo, através do ROW_NUMBER com agrupamento por Inicio Afastamento 
                if (ehCargaInicial || chave.dtInicioAfastamento > ObterDataInicioNaoPeriodicos(chave.CdEmpresa))
                {
                    // Only the initial load, or a leave that starts after the company's
                    // non-periodic start date, reaches the DAO; every other case returns before
                    // any data is read.
                    dados = DAO.ObterDadosEvento(chave, tpGeracaoAfastTemporario, indRetif, dataRecisao);
                }
                else
                {
                    // Regra: O envio ocorreu antes de 04/2022. Como o sistema coloca como sendo o inicio de todo os afastamentos desde 08/2020 como sendo a data da carga inical, 
                    // na tela o usuário acha confuso, pois esta vendo evento alterando em 05/2022 por exemplo.
                    // Outro exemplo seria de 2022 para frente, se ele desliga o vinculo e exclui afastamentos e tenta enviar esse evento, o erro que vai ocorrer é de datas inconsistentes porque não existe mais contrato, por isso esse filtro,
                    // porque o sistema não gera data mínima que não há mais vinculo antes de 04/2022 também.
                    return camposCriticas;
                }

                // No rows means there is nothing to send, and no critique is raised.
                if ((dados == null) || (dados.Count == 0))
                    return camposCriticas;
                
                var primeiroRegistro = dados.FirstOrDefault();

                // Writes the motive code into the caller's key object, so later calls that reuse
                // the same key see the updated code.
                chave.CodigoMotivoAfastamento = ((dynamic)primeiroRegistro).iniAfastamento.codMotAfast;
                // For an initial-load leave that began on or before the limit date, the start date
                // is cleared and the mode switches to Retorno. That also stops the
                // pending-schedule cleanup below from running.
                if (ehCargaInicial && chave.dtInicioAfastamento <= ObterDataInicioNaoPeriodicos(chave.CdEmpresa))
                {
                    if (((dynamic)primeiroRegistro).iniAfastamento.dtIniAfast != null && ((dynamic)primeiroRegistro).iniAfastamento.dtIniAfast != DateTime.MinValue)
                    {
                        ((dynamic)primeiroRegistro).iniAfastamento.dtIniAfast = DateTime.MinValue;

                        indRetif = IndicacaoRetificacao.Retorno;
                    }
                }
                
                // A single call can yield several events; each one is routed separately in the
                // loop below.
                var evento = EventoEsociaHandler.Processar(dados, EnumOperacaoEvento.Inclusao, EnumEvento.S2230, chave.VersaoLayout);
                
                //Primeiro exclui os agendamentos pendentes, depois cria novamente
                if(indRetif == IndicacaoRetificacao.Retificacao)
                {
                    // Only Retificacao removes the pending schedules for the key, so the events
                    // queued below replace them instead of piling up beside them.
                    operacoesFila.ExcluiEventosAgendados(chave);
                }

                foreach (var item in evento)
                {
                    v_S_01_00_00.S2230.IS2230 evtLoop = (v_S_01_00_00.S2230.IS2230)item;

                    var dtIniAfastamento = evtLoop.evtAfastTemp.infoAfastamento.iniAfastamento.dtIniAfast;
                    var dtTermAfastamento = evtLoop.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast;

                    // An event with neither a start date nor an end date carries no leave data and
                    // is not queued.
                    if ((dtIniAfastamento == DateTime.MinValue)
                                && (dtTermAfastamento == DateTime.MinValue))
                    {
                        continue;
                    }
                    if(tpGeracaoAfastTemporario == TipoGeracaoAfastTemporario.Ferias)
                    {
                        ProcessarAfastamentoFerias(item, chave);
                    }
                    else
                    {
                        ProcessarAfastamento(item, chave, idEventoOrigem);
                    }
                }
            }
            catch (Exception excp)
            {
                // The message combines the formatted registration, the contract sequence, the
                // company and the exception text. The critique is marked as blocking.
                _mensagemCritica = string.Format("Funcionário matrícula : {0} sequência de contrato : {1} da empresa : {2}. Erro: {3}. Mais informações no Log.",
                    GPUtils.FormataCdMatricula(chave.CdMatricula), chave.SqContrato, chave.CdEmpresa, excp.Message);
                Logger.Error("Erro ao gerar Inclusão S-2299 - Chave: " + JSONHelper.Serialize(chave));
                camposCriticas.Add(new CamposCritica { Mensagem = "Não foi possível gerar a inclusão do evento S-2230: " + _mensagemCritica, EhImpeditiva = true });
            }

            return camposCriticas;
        }

        /// <summary>
        /// Decides how to correct a leave by looking at the newest queued events for the key.
        /// Depending on what it finds, it marks events obsolete, issues a rectification, or
        /// excludes and re-includes.
        /// </summary>
        public List<CamposCritica> Retificar(ChaveS2230 chave, long idEventoOrigem, TipoGeracaoAfastTemporario tpMovimentoAfastTemporario, bool aceitaFuncionarioDemitido = false, DateTime? dataRecisao = null)
        {
            var camposCriticas = new List<CamposCritica>();

            if (!aceitaFuncionarioDemitido)
                if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
                    return camposCriticas;

            Logger.Info("Retificação - Chave: " + JSONHelper.Serialize(chave) + " Tipo Afastamento " + tpMovimentoAfastTemporario);

            // Excluded and obsolete events are ignored, and the newest ID comes first. The XML is
            // checked with plain substring tests, not by parsing.
            var eventoNaFilaOrigem = DAOFila.ObterEventoPorChave(chave).Where(p => p.EhEventoExcluidoOuObsoleto == false).OrderByDescending(e => e.ID).ToList();

            if (eventoNaFilaOrigem.Count > 0)
            {
                int i = 0;
                foreach (var ev in eventoNaFilaOrigem)
                {
                    i++;
                    // An event with a start tag but no end tag is an open leave. Any other event
                    // leads to exclusion followed by a fresh inclusion.
                    if (ev.Xml_Evento.Contains("iniAfastamento") && (!ev.Xml_Evento.Contains("fimAfastamento")))
                    {
                        // A pending open event is made obsolete and the loop moves on to the next
                        // older one. Only when the last event has been reached is a new original
                        // inclusion made. For example, if the newest event is pending and the next
                        // one is already sent, the first is marked obsolete and the second leads
                        // to a Retificacao.
                        if (EventoPendenteDeProcessamento(ev))
                        {
                            ev.Status = StatusEventoFilaESocial.Obsoleto;
                            DAOFila.Update(ev);
                            if (i < eventoNaFilaOrigem.Count)
                            {
                                continue;
                            }
                            camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false, aceitaFuncionarioDemitido: aceitaFuncionarioDemitido, indRetif: IndicacaoRetificacao.Original, dataRecisao: dataRecisao));
                            break;
                        }
                        else
                        {
                            camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false, indRetif: IndicacaoRetificacao.Retificacao, aceitaFuncionarioDemitido: aceitaFuncionarioDemitido, dataRecisao: dataRecisao));
                            break;
                        }
                    }
                    else
                    {
                        camposCriticas.AddRange(Excluir(chave));
                        // This inclusion does not forward aceitaFuncionarioDemitido or
                        // dataRecisao, so Incluir applies its own dismissal check with the default
                        // settings.
                        camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false));
                        break;
                    }
                }
            }
            else
            {
                // With no active event on the queue, the inclusion is still sent as a
                // rectification, which also clears any pending schedules.
                camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false, indRetif: IndicacaoRetificacao.Retificacao));
            }

            return camposCriticas;
        }

        /// <summary>
        /// Requeues the leave in Retorno mode, which skips the pending-schedule cleanup in Incluir.
        /// A dismissed employee is always refused here.
        /// </summary>
        public List<CamposCritica> RetornoAfastamento(ChaveS2230 chave, TipoGeracaoAfastTemporario tpMovimentoAfastTemporario)
        {
            var camposCriticas = new List<CamposCritica>();

            if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
                return camposCriticas;

            Logger.Info("Retorno Afastamento - Chave: " + JSONHelper.Serialize(chave) + " Tipo Afastamento " + tpMovimentoAfastTemporario);
            camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false, indRetif: IndicacaoRetificacao.Retorno));

            return camposCriticas;
        }
        
        /// <summary>
        /// Undoes a return by acting on the last queued event for the key in the DAO's order; there
        /// is no status filter here.
        /// </summary>
        public List<CamposCritica> ExcluirRetorno(ChaveS2230 chave, TipoGeracaoAfastTemporario tpMovimentoAfastTemporario)
        {
            var camposCriticas = new List<CamposCritica>();
            if (FuncionarioEstaDemitido(chave.CdEmpresa, chave.CdMatricula, chave.SqContrato))
                return camposCriticas;

            Logger.Info("Exclusão de Retorno - Chave: " + JSONHelper.Serialize(chave) + " Tipo Afastamento " + tpMovimentoAfastTemporario);

            var eventoNaFilaOrigem = DAOFila.ObterEventoPorChave(chave);
            if (eventoNaFilaOrigem.Count() > 0)
            {
                var last = eventoNaFilaOrigem.Last();
                // When that last event has no start tag, only that event is removed by its ID;
                // otherwise the whole leave is excluded and then rebuilt as an original inclusion.
                if (!last.Xml_Evento.Contains("iniAfastamento"))
                {
                    camposCriticas.AddRange(ExcluirPorID(chave, last.ID));
                }
                else
                {
                    camposCriticas.AddRange(Excluir(chave));
                    camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario));
                }
            }
            else
            {
                camposCriticas.AddRange(Incluir(chave, tpMovimentoAfastTemporario, 0, ehCargaInicial: false, indRetif: IndicacaoRetificacao.Retificacao));
            }

            return camposCriticas;
        }

        /// <summary>
        /// Requests deletion of the key's events through S-3000 using ID 0. It is subject to the
        /// same initial-load and dismissal gates as Incluir, and a failure becomes a blocking
        /// critique.
        /// </summary>
        public List<CamposCritica> Excluir(ChaveS2230 chaveS2230)
        {
            var camposCriticas = new List<CamposCritica>();
            if (!CargaInicialDoEventoJaFoiEnviada(chaveS2230.CdEmpresa, EnumEvento.S2200) && !CargaInicialDoEventoJaFoiEnviada(chaveS2230.CdEmpresa, EnumEvento.S2300))
                return camposCriticas;

            if (FuncionarioEstaDemitido(chaveS2230.CdEmpresa, chaveS2230.CdMatricula, chaveS2230.SqContrato))
                return camposCriticas;

            Logger.Info("Exclusão - Chave: " + JSONHelper.Serialize(chaveS2230));

            try
            {
                camposCriticas.AddRange(operacoesS3000.Excluir(chaveS2230, 0));
            }
            catch (Exception excp)
            {
                _mensagemCritica = string.Format("Funcionário matrícula : {0} sequência de contrato : {1} da empresa : {2}. Erro: {3}. Mais informações no Log.",
                    GPUtils.FormataCdMatricula(chaveS2230.CdMatricula), chaveS2230.SqContrato, chaveS2230.CdEmpresa, excp.Message);
                Logger.Error("Não foi possível gerar a exclusão do evento S-2230: " + _mensagemCritica);
                camposCriticas.Add(new CamposCritica { Mensagem = "Não foi possível gerar a exclusão do evento S-2230: " + _mensagemCritica, EhImpeditiva = true });
            }

            return camposCriticas;
        }

        /// <summary>
        /// Removes a single queued event. A pending event is only marked obsolete on the queue,
        /// while any other status goes through an S-3000 exclusion for that ID. An unknown ID does
        /// nothing.
        /// </summary>
        private List<CamposCritica> ExcluirPorID(ChaveS2230 chaveS2230, long ID)
        {
            var camposCriticas = new List<CamposCritica>();
            if (!CargaInicialDoEventoJaFoiEnviada(chaveS2230.CdEmpresa, EnumEvento.S2200) && !CargaInicialDoEventoJaFoiEnviada(chaveS2230.CdEmpresa, EnumEvento.S2300))
                return camposCriticas;

            if (FuncionarioEstaDemitido(chaveS2230.CdEmpresa, chaveS2230.CdMatricula, chaveS2230.SqContrato))
                return camposCriticas;

            Logger.Info("Exclusão por ID: " + ID + " - Chave: " + JSONHelper.Serialize(chaveS2230));

            // A new Operacoes_S3000 is built with its parameterless constructor instead of reusing
            // the field.
            Operacoes_S3000 _operacoesS3000 = new Operacoes_S3000();

            var eventoNaFila = DAOFila.Get(ID);
            if (eventoNaFila != null)
            {
                if (eventoNaFila.Status == StatusEventoFilaESocial.ProcessamentoPendente)
                {
                    Logger.Debug("Atualizando o status dos agendamentos como obsoleto, do ID: " + ID + " - Chave: " + JSONHelper.Serialize(chaveS2230));
                    operacoesFila.daoFila.UpdateStatus(eventoNaFila, StatusEventoFilaESocial.Obsoleto);
                }
                else
                {
                    camposCriticas.AddRange(_operacoesS3000.Excluir(chaveS2230, ID));
                }
            }

            return camposCriticas;
        }

        /// <summary>
        /// Adjusts a vacation leave when the employee is dismissed. Pending events with the same
        /// motive code have their schedules removed; if there are none, a pending vacation that was
        /// still running at dismissal is rectified so that it ends before the dismissal.
        /// </summary>
        public void TratarRecisaoEmFerias(ChaveS2230 chaveS2230, DateTime dataDesligamento)
        {
            var afastamentosColaborador = operacoesFila.ObterAfastamentosColaborador(chaveS2230);

            // Já tem evento pendente na fila, então só tem que excluir e recriar
            var listaEventosSuspensaoSaudePendentes = afastamentosColaborador.Where(p => p.Status == StatusEventoFilaESocial.ProcessamentoPendente
                                                        && ((ChaveS2230)p.Chave).CodigoMotivoAfastamento == chaveS2230.CodigoMotivoAfastamento).ToList();
            // Each pending event gets its own key rebuilt from its XML, and the parameter variable
            // ends up holding the last key rebuilt.
            if (listaEventosSuspensaoSaudePendentes != null && listaEventosSuspensaoSaudePendentes.Count() > 0)
            {
                foreach (var item in listaEventosSuspensaoSaudePendentes)
                {
                    chaveS2230 = buildChaveS2230(item, chaveS2230);
                    operacoesFila.ExcluiEventosAgendados(chaveS2230);
                }
            }
            else
            {
                // Não tem evento de suspensão pendente, mas tem férias que ainda não foram enviadas, então tem que alterar o fim do afastamento e enviar
                var dtIniFerias = DAO.EmFeriasNaRescisao(chaveS2230, dataDesligamento);
                // MinValue is treated as "no vacation running at dismissal", and nothing more is
                // done.
                if (dtIniFerias != DateTime.MinValue)
                {
                    var evtFerias = afastamentosColaborador.Where(p => p.Status == StatusEventoFilaESocial.ProcessamentoPendente
                                                    && ((ChaveS2230)p.Chave).CodigoMotivoAfastamento == chaveS2230.CodigoMotivoAfastamento
                                                    && ((ChaveS2230)p.Chave).dtInicioAfastamento == dtIniFerias).FirstOrDefault();
                    if (evtFerias != null)
                    {
                        chaveS2230 = buildChaveS2230(evtFerias, chaveS2230);

                        // The rescission date passed on is one day before dismissal: a dismissal
                        // on day 20 ends the vacation on day 19. The dismissal check is bypassed
                        // so that the dismissed employee can still be handled.
                        Retificar(chaveS2230, evtFerias.ID, TipoGeracaoAfastTemporario.Ferias, aceitaFuncionarioDemitido: true, dataRecisao: dataDesligamento.AddDays(-1));
                    }
                }
            }
        }

        /// <summary>
        /// Copies the contract and registration fields from the given key, and reads the motive
        /// code and start date from the queued event's XML. int.Parse and DateTime.Parse throw if
        /// the tag text is not a valid number or date; DateTime.Parse reads it with the current
        /// culture.
        /// </summary>
        private ChaveS2230 buildChaveS2230(EventoNaFila eventoNaFila, ChaveS2230 pChaveS2230)
        {
            var chaveS2230 = new ChaveS2230();
            chaveS2230.CdEmpresa = pChaveS2230.CdEmpresa;
            chaveS2230.CdMatricula = pChaveS2230.CdMatricula;
            chaveS2230.SqContrato = pChaveS2230.SqContrato;
            chaveS2230.NrInsc = pChaveS2230.NrInsc;
            chaveS2230.TpInsc = pChaveS2230.TpInsc;
            chaveS2230.VersaoLayout = pChaveS2230.VersaoLayout;
            chaveS2230.CodigoMotivoAfastamento = int.Parse(XMLHelper.RecuperarValorTagXml(eventoNaFila.Xml_Evento, "codMotAfast"));
            chaveS2230.dtInicioAfastamento = DateTime.Parse(XMLHelper.RecuperarValorTagXml(eventoNaFila.Xml_Evento, "dtIniAfast"));
            return chaveS2230;
        }
        
        /// <summary>
        /// Returns a new key built through ToChaveS2230 with the same start, end and motive code as
        /// the source key.
        /// </summary>
        private ChaveS2230 DuplicarChave(ChaveS2230 chaveOrigem)
        {
            return chaveOrigem.ToChaveS2230(chaveOrigem.dtInicioAfastamento, chaveOrigem.dtFimAfastamento, chaveOrigem.CodigoMotivoAfastamento);
        }
    }
}
