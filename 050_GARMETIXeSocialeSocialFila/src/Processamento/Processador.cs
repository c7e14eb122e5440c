/*
 * Runs a timer-driven processor for a queue of outgoing events. A System.Timers timer fires
 * ProcessarFila, which calls Processar; the EstaExecutando flag keeps one run from starting while
 * another is still in progress. Each run checks that the extractor and communicator versions are
 * compatible, enqueues pending certificates to Hangfire, handles employer-removal and S3000
 * exclusion events, then gathers failed and pending events, sorts and enriches them, and passes
 * each one through a processing chain before raising OnEventoProcessado. Habilitar and Desabilitar
 * start and stop the timer and the Hangfire job server together. TratarMatriculaInterna builds a
 * zero-padded registration string from the JSON key of a non-periodic event.
 */
using System;
using GARMETIX.GP.Utils.HangfireUtils;
using System.Reflection;
using System.Linq;
using System.Collections.Generic;
using System.IO;
using System.Timers;
using Hangfire;
using NLog;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.eSocialFila.CertificadoDigital;
using GARMETIX.eSocial.eSocialFila.Operacoes;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1005;
using GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento;
using GARMETIX.eSocial.eSocialFila.ExtratorLog;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using Newtonsoft.Json;

namespace GARMETIX.eSocial.eSocialFila.Processamento
{
    public class Processador
    {
        private readonly Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Processar sets this flag to true at the start of a run and clears it in its finally
        /// block, so early returns also clear it. ProcessarFila skips a tick while the flag is
        /// true.
        /// </summary>
        public bool EstaExecutando = false;
        private readonly IConexoesExtrator ConexaoExtrator;
        public APIComunicador API { get; set; }
        public OperacoesFilaBase operacoesFilaBase { get; set; }
        public OperacoesFilaGP operacoesFilaGP { get; set; }
        public OperacoesFilaCP operacoesFilaCP { get; set; }
        private eSocialExtratorLog eSocialExtratorLog = new eSocialExtratorLog();

        public delegate void NotificaProcessamentoEventHandler(object sender, EventoProcessadoEventArgs e);

        /// <summary>
        /// Processar raises this event once for each event that has passed through the chain.
        /// </summary>
        public event NotificaProcessamentoEventHandler OnEventoProcessado;

        /// <summary>
        /// The event is raised only when there are subscribers. The sender is a fresh object rather
        /// than this instance, so handlers must rely on the args. The total is the size of the
        /// whole batch, not a running position.
        /// </summary>
        public void NotificarEventoProcessado(int totalEventosSendoProcessados, EventoNaFila eventoProcessado)
        {
            if (OnEventoProcessado != null)
            {
                EventoProcessadoEventArgs args = new EventoProcessadoEventArgs();
                args.EventoProcessado = eventoProcessado;
                args.TotalEventosSendoProcessados = totalEventosSendoProcessados;
                OnEventoProcessado(new object(), args);
            }
        }

        /// <summary>
        /// The order of steps matters here. Hangfire must be configured against the extractor
        /// database first, or the constructor throws before anything else is set up. Failures while
        /// creating the communicator and the queue operations are logged and rethrown. The timer is
        /// wired here but not started; only Habilitar starts it.
        /// </summary>
        public Processador()
        {
            if (ConfigurarHangfire() == false)
            {
                throw new Exception("Não foi possível configurar o Gerenciador da Fila (Hangfire).");
            }

            try
            {
                API = APIComunicacaoEletronicaFactory.Criar(null, false);
                operacoesFilaBase = new OperacoesFilaBase();
                operacoesFilaGP = new OperacoesFilaGP();
                operacoesFilaCP = new OperacoesFilaCP();
                ConexaoExtrator = ConnectionFactory.ConexoesExtrator;
            }
            catch(Exception ex)
            {
                logger.Error(ex, "Não foi possível acessar o Comunicador. Verifique se o Extrator esta instalado e configurado corretamente");
                throw;
            }
            // Reading FilaTimer here creates the timer lazily, with its interval taken from the
            // parameter table.
            FilaTimer.Elapsed += new ElapsedEventHandler(ProcessarFila);

            //Atualizar o Intervalo de Processamento da Fila configurado no banco do eSocial
            if (ConnectionFactory.ConexoesGP != null && ConnectionFactory.ConexoesGP.ConexaoGPG != null)
            {
                // When this parameter exists, it overrides the interval the getter already set. A
                // value of "15" gives 15 minutes, or 900000 ms. int.Parse throws on a non-numeric
                // value, and the exception leaves the constructor.
                var intervalo = ParametrosESocialExtrator.ObterPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.IntervaloProcessamentoFila);
                if (intervalo != null && !string.IsNullOrWhiteSpace(intervalo.Valor))
                {
                    UpdateIntervaloProcessamento(int.Parse(intervalo.Valor));
                }
                else
                {
                    UpdateIntervaloProcessamento(60);
                }
            };
            

            // Hooks assembly resolution so that requests for Newtonsoft.Json are served from the
            // dll next to this assembly; see CurrentDomain_AssemblyResolve.
            AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);

            this.ConfigurarEventoExpurgo();
        }

        /// <summary>
        /// This is the timer's Elapsed handler. Exceptions from a run are logged here, so none
        /// leave the timer callback.
        /// </summary>
        public void ProcessarFila(object sender, ElapsedEventArgs e)
        {
            try
            {
                // A failed configuration check is only logged. The run still goes ahead when no
                // other run is active.
                if (!this.ProcessadorConfiguradoCorretamente())
                {
                    logger.Error("O Extrator não está configurado corretamente.");
                }
                if (EstaExecutando == false)
                {
                    Processar();
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
            }
        }

        /// <summary>
        /// Each run follows a fixed order: version check, certificates, employer removal, S3000
        /// exclusions, then ordinary queue events. An exception anywhere is logged and rethrown to
        /// ProcessarFila, and the finally block clears EstaExecutando.
        /// </summary>
        public void Processar()
        {
            if (EstaExecutando == false)
            {
                EstaExecutando = true;
                try
                {
                    logger.Info($"Início da validação das versões Extrator/Comunicador {DateTime.Now}.");
                    var validacao = new ValidacaoCompatibilidadeVersoes();
                    // When the versions diverge, no queue work happens in this run at all.
                    if (!validacao.ValidaCompatibilidadeVersoesExtratorEComunicador())
                    {
                        logger.Error($"A fila não foi processada pois existe divergência entre a versão do Extrator '{validacao.ObterVersaoExtratorGravadaNoBanco()}' e a versão do Comunicador '{validacao.ObtemVersaoComunicadorInstalada() }'.");
                        EstaExecutando = false;
                        return;
                    }
                    // Certificates are only enqueued to Hangfire here; they are sent later by a
                    // Hangfire worker.
                    ProcessaCertificados();

                    // A completed employer reset ends the run; the queue events are left for the
                    // next timer tick.
                    if (ProcessarExclusaoEmpregador())
                    {
                        return;
                    }
                    // The return value is not used here; the method already catches and logs its
                    // own exceptions.
                    ProcessarExclusoesS3000();

                    logger.Info($"Início do Processamento da fila do eSocial em {DateTime.Now}.");
                    DAOFila daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
                    List<EventoNaFila> listaEventosNaFila = new List<EventoNaFila>();

                    //tratar registros com tratamento de Alterar Período de Apuração
                    daoFila.ProcessarEventosAgendados();

                    //Busca eventos com status falha para reprocessamento de envio
                    List<EventoNaFila> eventosComFalha = daoFila.ObterEventosParaProcessar(StatusEventoFilaESocial.Falha);
                    logger.Info($"  Encontrados {eventosComFalha.Count} eventos para reprocessamento status com Falha.");
                    if (eventosComFalha != null) listaEventosNaFila.AddRange(eventosComFalha);

                    //Busca Eventos Aguardando para Envio
                    List<EventoNaFila> eventosAguardandoEnvio = daoFila.ObterEventosParaProcessar(StatusEventoFilaESocial.ProcessamentoPendente);
                    logger.Info($"  Encontrados {eventosAguardandoEnvio.Count} eventos para processamento.");
                    if (eventosAguardandoEnvio != null) listaEventosNaFila.AddRange(eventosAguardandoEnvio);

                    //Busca Eventos com Retorno do Governo não identificado para reenviar(Pode acontecer em instabilidades do governo)
                    List<EventoNaFila> eventosSemRetorno = daoFila.ObterEventosParaProcessar(StatusEventoFilaESocial.Falha);
                    logger.Info($"  Encontrados {eventosSemRetorno.Count} eventos para processamento.");

                    // For each of these events that has an Id_xml_evento, the event is first
                    // removed from the communicator and then sent again. An empty response skips
                    // the resend and is only logged. Exceptions are caught for each item, so one
                    // failure does not stop the rest.
                    if (eventosSemRetorno.Count > 0)
                    {
                        foreach (var item in eventosSemRetorno)
                        {
                            try
                            {
                                if (!string.IsNullOrEmpty(item.Id_xml_evento))
                                {
                                    string resposta = API.ExcluiEventoIncorreto(item.Id_xml_evento);
                                    if (!string.IsNullOrEmpty(resposta))
                                    {
                                        logger.Info(resposta + " idEsocial: " + item.Id_xml_evento + " EM: " + DateTime.Now.ToString());
                                        operacoesFilaGP.EnviarEvento(item);
                                    }
                                    else
                                    {
                                        logger.Info("Erro ao Excluir evento do Comunicador: " + item.Id_xml_evento + " EM: " + DateTime.Now.ToString());
                                    }
                                }
                            }
                            catch (Exception e)
                            {
                                logger.Error(e);
                            }
                        }
                    }

                    // Events are sorted by the underlying value of TipoEvento and then by ID. Two
                    // events of the same type with IDs 9 and 4 are therefore processed as 4, then
                    // 9.
                    listaEventosNaFila = listaEventosNaFila.OrderBy(ev => ev.TipoEvento).ThenBy(ev => ev.ID).ToList();

                    // Both calls return new lists, so each result must be assigned back before the
                    // loop uses it.
                    listaEventosNaFila = operacoesFilaBase.ObterESetarEventosAnteriores(listaEventosNaFila);
                    listaEventosNaFila = operacoesFilaBase.ObterESetarEventoDoComunicador(listaEventosNaFila);

                    foreach (var eventoNaFila in listaEventosNaFila)
                    {
                        // A new chain is built for every event, so no chain state carries over
                        // from one event to the next.
                        ChainProcessaEventoFactory.BuildChain().Processar(eventoNaFila);
                        NotificarEventoProcessado(listaEventosNaFila.Count, eventoNaFila);
                    }
                }
                catch (Exception e)
                {
                    logger.Error(e);
                    throw e;
                }
                finally
                {
                    EstaExecutando = false;
                }
            }
        }

        /// <summary>
        /// This method looks at SRemoverEmpregador events whose status is EnvioConcluido. When the
        /// communicator reports that the employer was removed, or that there was nothing to remove,
        /// it deletes all communicator events for the inscription and resets the local data. It
        /// returns the outcome of the most recent reset it attempted, and false if none was
        /// attempted.
        /// </summary>
        public bool ProcessarExclusaoEmpregador()
        {
            var daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
            var eventosSendoExcluidos = daoFila.ObterPorTipoEventos(EnumEvento.SRemoverEmpregador, 0, "");

            bool resetDadosFeito = false;
            foreach (var eventoNaFila in eventosSendoExcluidos)
            {
                if (eventoNaFila.Status != StatusEventoFilaESocial.EnvioConcluido)
                    continue;
               
                // The status is read from the communicator, not from the local row.
                var eventoNaFilaComunicador = API.ConsultarStatusEvento(eventoNaFila.Id_xml_evento);

                //Resetar Status no banco
                if (Operacoes_SRemoverEmpregador.EmpregadorFoiRemovidoComSucessoNoESocial(eventoNaFilaComunicador)
                    || Operacoes_SRemoverEmpregador.NaoExisteEmpregadorASerRemovido(eventoNaFilaComunicador))
                {
                    //excluir eventos da base do comunicador
                    string cnpjMatriz = XMLHelper.RecuperarValorTagXml(eventoNaFila.Xml_Evento, "nrInsc");
                    // The cast throws InvalidCastException if the response is not a
                    // BaseResponseComunicador.
                    var excluiEventosComunicador = (BaseResponseComunicador)API.ExcluirTodosEventos(eventoNaFila.Tp_Inscricao, cnpjMatriz);
                    if (!excluiEventosComunicador.TemErro)
                    {
                        // The timer and the Hangfire server are stopped while the data is reset,
                        // so no scheduled run or background job works on rows during the reset.
                        Desabilitar();
                        OperacoesFilaGP operacoesFilaFP = new OperacoesFilaGP();
                        resetDadosFeito = operacoesFilaFP.ResetarDadosESocial(eventoNaFila.Tp_Inscricao, eventoNaFila.Nr_Inscricao);

                        // Only after a successful reset of the main inscription are the grouped
                        // companies of this legal nature reset as well, each one independently.
                        if (resetDadosFeito)
                        {
                            Operacoes_S1005 operacoesS1005 = new Operacoes_S1005(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                            var empresasFilhas = operacoesS1005.ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica.ÓrgãoPúblicoPoderExecutivoMunicipal);
                            foreach(EmpresaAgrupada empresa in empresasFilhas)
                            {
                                operacoesFilaFP.ResetarDadosESocial(Convert.ToInt32(empresa.TpInscricao), empresa.NrInscricao);
                            }
                        }

                        // Habilitar starts the processor again only if
                        // ProcessadorConfiguradoCorretamente still passes; otherwise it stays
                        // disabled.
                        Habilitar();
                    }
                }
            }

            return resetDadosFeito;
        }

        /// <summary>
        /// Returns the last event that matches the key, or null when there is none.
        /// </summary>
        private EventoNaFila ObterEventoASerExcluido(ChaveEventoBaseGP chaveEvento)
        {
            EventoNaFila eventoASerExcluido = null;

            var result = this.operacoesFilaGP.ObterEventoPorChave(chaveEvento);
            if (result.Count() > 0)
            {
                eventoASerExcluido = result.LastOrDefault();
            }

            return eventoASerExcluido;
        }

        /// <summary>
        /// Finds the key of the event that an S3000 cancels. The tpEvento tag has its hyphens
        /// removed and is parsed as EnumEvento; for example, "S-1005" becomes S1005. Enum.Parse
        /// throws ArgumentException when no member matches. The key is then built from the S3000's
        /// own Chave_Evento.
        /// </summary>
        private ChaveEventoBaseGP ObterChaveEventoExcluirFromXML_S3000(EventoNaFila eventoNaFila)
        {
            if (eventoNaFila.TipoEvento != EnumEvento.S3000)
            {
                throw new Exception("O Evento não é do tipo S3000");
            }

            string eventoXmlExcProc = XMLHelper.RecuperarValorTagXml(eventoNaFila.Xml_Evento, "tpEvento");
            if (string.IsNullOrWhiteSpace(eventoXmlExcProc))
            {
                throw new Exception("O Evento não é do tipo S3000");
            }
            eventoXmlExcProc = eventoXmlExcProc.Replace("-", string.Empty);
            EnumEvento enumEvento = (EnumEvento)Enum.Parse(typeof(EnumEvento), eventoXmlExcProc);
            ChaveEventoBaseGP chaveEventoExcluir = EventoUtils.ObterChavePorEvento(enumEvento, eventoNaFila.Chave_Evento);
            return chaveEventoExcluir;
        }

        /// <summary>
        /// The retry attribute applies only when Hangfire runs this method as a job. Exceptions
        /// inside the try are caught and logged, so they never cause a retry.
        /// </summary>
        [AutomaticRetry(Attempts = Int32.MaxValue)]
        public bool ProcessarExclusoesS3000()
        {
            bool eventosAlterados = false;
            DAOFila daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
            try
            {
                var eventosSendoExcluidos = daoFila.ObterPorTipoEventos(EnumEvento.S3000, 0, "");
                foreach (var eventoNaFila in eventosSendoExcluidos)
                {
                    //se for um retificador id_eve_origem !=0 logo o evento original está para ser excluido
                    if (eventoNaFila.Status == StatusEventoFilaESocial.EnvioConcluido)
                    {
                        var response = API.ConsultarStatusEvento(eventoNaFila.Id_xml_evento);
                        // Only a CORRETO status from the communicator lets the exclusion take
                        // effect; other statuses leave both rows as they are.
                        if (response.Status == StatusEventoComunicador.CORRETO)
                        {
                            if (eventoNaFila.ID_Evento_Origem != 0L)
                            {
                                // Both the origin event and the S3000 itself are marked
                                // ExclusaoEfetivada. They then no longer have status
                                // EnvioConcluido, so later runs do not pick them up again. An
                                // exception here ends the loop, while updates already saved stay
                                // saved.
                                EventoNaFila eventoParaCancelar = daoFila.Get(eventoNaFila.ID_Evento_Origem);
                                eventoParaCancelar.Status = StatusEventoFilaESocial.ExclusaoEfetivada;
                                daoFila.Update(eventoParaCancelar);

                                eventoNaFila.Status = StatusEventoFilaESocial.ExclusaoEfetivada;
                                daoFila.Update(eventoNaFila);
                                eventosAlterados = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                this.logger.Error(ex);
            }

            return eventosAlterados;
        }


        /// <summary>
        /// Each pending certificate becomes its own Hangfire job. Hangfire stores the method and
        /// the serialized item, and creates the target instance through its job activator when the
        /// job runs. The jobs execute only while a BackgroundJobServer exists, that is, after
        /// Habilitar.
        /// </summary>
        private void ProcessaCertificados()
        {
            FilaCertificadoDigital certificado = new FilaCertificadoDigital();
            var certificados = certificado.ObterCertificadosPendentesDeEnvio();
            foreach (var item in certificados)
            {
                BackgroundJob.Enqueue(() => this.operacoesFilaGP.EnviarCertificado(item));
                this.logger.Info($"    Evento Id: {item.ID} Certificado enfileirado com sucesso para o Hangfire.");
            }
        }

        /// <summary>
        /// Returns true only when the extractor connections are configured, the database answers,
        /// and HangfireUtils reports success. Any exception gives false, which makes the
        /// constructor throw.
        /// </summary>
        private bool ConfigurarHangfire()
        {
            bool retorno = false;
            try
            {
                if (ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
                {
                    var connectionString = ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString;
                    if (DBUtils.Test(connectionString))
                    {
                        int intervalo = 1;
                        // TryParse writes 0 when it fails, so the initial 1 never survives a bad
                        // value. For example, "abc" gives 0, and the check below turns it into 60,
                        // while "5" stays 5.
                        int.TryParse(ParametrosESocialExtrator.ObterValorPorChave("IntervaloProcessamentoFila"), out intervalo);
                        if (intervalo <= 0)
                        {
                            intervalo = 60;
                        }
                        retorno = HangfireUtils.ConfigurarHangfire(connectionString, intervalo);
                    }
                }
            }
            catch (Exception ex)
            {
                this.logger.Error(ex);
                retorno = false;
            }
            return retorno;
        }

        /// <summary>
        /// This stays null until the first call to Habilitar. EstaHabilitado treats null as
        /// disabled.
        /// </summary>
        private BackgroundJobServer HangfireServer { get; set; }

        private System.Timers.Timer _timer;

        /// <summary>
        /// The timer is created on first read and is not started. A System.Timers.Timer keeps
        /// AutoReset true by default, so once started it fires repeatedly. The interval is in
        /// minutes: 60 minutes when the database is unreachable, otherwise the parameter value, so
        /// 10 gives 600000 ms.
        /// </summary>
        public System.Timers.Timer FilaTimer
        {
            get
            {
                if (_timer == null)
                {
                    int intervaloProcessamentoFila = 60;
                    if(DBUtils.Test(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString))
                    {
                        int.TryParse(ParametrosESocialExtrator.ObterValorPorChave("IntervaloProcessamentoFila"), out intervaloProcessamentoFila);
                    }
                    TimeSpan intervalo = TimeSpan.FromMinutes(intervaloProcessamentoFila);
                    _timer = new System.Timers.Timer();
                    _timer.Interval = intervalo.TotalMilliseconds;
                }
                return _timer;
            }
            set
            {
                _timer = value;
            }
        }

        /// <summary>
        /// True only when the timer is running and a Hangfire server instance is held.
        /// </summary>
        public bool EstaHabilitado
        {
            get
            {
                return FilaTimer.Enabled && HangfireServer != null;
            }
        }

        /// <summary>
        /// Converts minutes to milliseconds; 60 gives 3600000. The change takes effect on the
        /// existing timer without starting it.
        /// </summary>
        public void UpdateIntervaloProcessamento(int intervaloEmMinutos)
        {
            TimeSpan intervalo = TimeSpan.FromMinutes(intervaloEmMinutos);
            FilaTimer.Interval = intervalo.TotalMilliseconds;
        }

        /// <summary>
        /// Does nothing unless the configuration check passes. The Hangfire server always runs with
        /// a single worker. Any previous server is disposed before a new one is created, so only
        /// one server instance exists at a time.
        /// </summary>
        public void Habilitar()
        {
            if (ProcessadorConfiguradoCorretamente())
            {
                int quantidadeJobs = 1;

                var options = new BackgroundJobServerOptions { WorkerCount = quantidadeJobs };
                if (quantidadeJobs > 1)
                {
                    throw new Exception("Atualmente, o número de threads do Hangfire não pode ser maior que 1");
                }

                if (HangfireServer != null)
                { 
                    HangfireServer.Dispose(); 
                }

                FilaTimer.Start();
                HangfireServer = new BackgroundJobServer(options);
            }
        }

        /// <summary>
        /// The FilaTimer getter creates the timer if it does not exist yet, so the first check
        /// always passes.
        /// </summary>
        public void Desabilitar()
        {
            if (FilaTimer != null)
            {
                FilaTimer.Stop();
            }
            if (HangfireServer != null)
            {
                HangfireServer.Dispose();
            }
        }

        /// <summary>
        /// Returns true only when the connections are configured, the endpoint, user and decrypted
        /// password are all non-blank, and the interval parameter parses to a positive integer. A
        /// value of "0" or "x" makes it return false.
        /// </summary>
        public bool ProcessadorConfiguradoCorretamente()
        {
            if(!ConnectionFactory.ConexoesExtrator.ConfiguradoCorretamente())
            {
                return false;
            }

            string urlEndpoint = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.URLEndpointComunicador);
            string usuario = ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.UsuarioComunicador);
            // The stored password is decrypted using the user value, so the user must be read
            // first.
            string senha = GPUtils.DescriptografarSenhaTorravo(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.SenhaComunicador), usuario);
            if (string.IsNullOrWhiteSpace(urlEndpoint) || string.IsNullOrWhiteSpace(usuario) || string.IsNullOrWhiteSpace(senha))
            {
                return false;
            }

            if (string.IsNullOrWhiteSpace(urlEndpoint) || string.IsNullOrWhiteSpace(usuario) || string.IsNullOrWhiteSpace(senha))
            {
                return false;
            }

            int intervaloFila = 0;
            if (!int.TryParse(ParametrosESocialExtrator.ObterValorPorChave(ParametrosESocialExtrator.ConstantesChavesParametros.IntervaloProcessamentoFila), out intervaloFila))
            {
                return false;
            }
            if (intervaloFila <= 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Any requested version of Newtonsoft.Json is resolved to the copy in this assembly's
        /// folder. The handler unsubscribes itself before loading, so it serves only the first such
        /// request. Returning null for other names lets normal resolution fail as usual.
        /// </summary>
        Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            AssemblyName assemblyName = new AssemblyName(args.Name);

            Assembly myAssembly = null;
            if (assemblyName.Name.ToUpper().StartsWith("NEWTONSOFT.JSON"))
            {
                // The path is joined with a backslash, so it assumes a Windows path layout.
                string codeBase = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\Newtonsoft.Json.dll";
                if (File.Exists(codeBase))
                {
                    AppDomain.CurrentDomain.AssemblyResolve -= new ResolveEventHandler(CurrentDomain_AssemblyResolve);
                    myAssembly = Assembly.LoadFile(codeBase);
                }
            }
            return myAssembly;
        }

        /// <summary>
        /// Registers a recurring Hangfire job that purges logs once a day on the "default" queue.
        /// AddOrUpdate uses an id derived from the type and method, so constructing the processor
        /// again updates that job instead of adding a second one.
        /// </summary>
        private void ConfigurarEventoExpurgo()
        {
            RecurringJob.AddOrUpdate(() => this.eSocialExtratorLog.ExpurgarLogs(), Hangfire.Cron.Daily, null, "default");
        }
    }

    public abstract class TratarMatriculaInterna
    {
        /// <summary>
        /// Returns null unless the item and its Nm_Evento are non-null, the key is non-blank, the
        /// event type is non-periodic, and the key's cdMatricula is greater than 0.
        /// </summary>
        public static string obterMatricula(EventoNaFila item)
        {
            string mEvento = null;
            if (item == null)
            {
                return mEvento;
            }

            if (item.Nm_Evento != null && item.Chave_Evento != null && !"".Equals(item.Chave_Evento.Trim()) && EventoUtils.EhEventoNaoPeriodico(item.TipoEvento))
            {
                EventoUtils.ObterChavePorEvento(item.TipoEvento, item.Chave_Evento);

                // This serves as a template for DeserializeAnonymousType. Fields missing from the
                // JSON key keep their default of 0.
                var anonymousTypeObject = new
                {
                    cdEmpresa = 0,
                    cdMatricula = 0,
                    sqContrato = 0
                };

                var key = JsonConvert.DeserializeAnonymousType(item.Chave_Evento, anonymousTypeObject);
                if (key.cdMatricula > 0)
                    mEvento = EventoUtils.ConcatenaMatricula(key.cdEmpresa, key.cdMatricula, key.sqContrato).PadLeft(13, '0');
            }
            return mEvento;
        }
    }
}
