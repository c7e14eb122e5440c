/*
 * Manages the eSocial event queue and sends its events and digital certificates to the
 * communicator API. Queue reads, inserts, scheduling and exclusions go through DAOFila.
 * EnviarEvento checks that the communicator answers, waits out the minimum gap since the last
 * send, sends the event XML and writes the new status back. ObterESetarEventosAnteriores must run
 * before ObterESetarEventoDoComunicador, because the second reads the EventoAnteriorNaFila links
 * that the first sets. The Stopwatch field and the static GPUtils.DataUltimoEnvio timestamp are
 * shared state across calls.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.eSocialFila.CertificadoDigital;
using GARMETIX.eSocial.eSocialFila.Processamento;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.Utils;
using Hangfire;
using NLog;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.Fila
{
    public class OperacoesFilaBase
    {
        /// <summary>
        /// Created from the runtime type's full name, so a subclass logs under its own name.
        /// </summary>
        protected Logger logger { get; private set; }
        public DAOFila daoFila { get; set; }
        public APIComunicador API { get; set; }
        /// <summary>
        /// One Stopwatch per instance, shared by every call made on that instance.
        /// </summary>
        readonly Stopwatch st = new Stopwatch();

        public OperacoesFilaBase()
        {
            // The queue DAO and the API client are built once per instance; methods other than
            // EnviarEvento and EnviarCertificado use these instances.
            daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);
            logger = LogManager.GetLogger(GetType().FullName);
            API = APIComunicacaoEletronicaFactory.Criar(null, false);
        }

        public virtual List<EventoNaFila> ObterEventosParaProcessar(StatusEventoFilaESocial statusEvento)
        {
            return daoFila.ObterEventosParaProcessar(statusEvento);
        }

        public virtual bool ProcessarEventosAgendados()
        {
            return daoFila.ProcessarEventosAgendados();
        }

        /// <summary>
        /// Envia o evento eSocial
        /// </summary>
        /// <param name="item"></param>
        public void EnviarEvento(EventoNaFila item)
        {
            DAOFila daoLocal = null;

            try
            {
                logger.Info(string.Format("Método - Processador Enviar Evento {0}.)", DateTime.Now));
                daoLocal = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);

                st.Start();

                EnviarEventoResponse retorno = new EnviarEventoResponse();

                #region valida se o comunicador está online
                // If the communicator is unreachable, the item is marked Falha and the method
                // returns without throwing, so the caller does not see an exception.
                var resultValida = API.TestarComunicacao();

                if (!resultValida.sucesso)
                {
                    var msgErro = string.Format("Comunicador estava offline as {0}. Evento será enviado mais tarde.)", DateTime.Now);

                    logger.Error(msgErro);

                    item.Status = StatusEventoFilaESocial.Falha;

                    daoLocal.Update(item);

                    return;
                } 
                #endregion

                // Verifica o intervalo de envio entre eventos
                Delay();

                // TratarMatriculaInterna derives the registration value sent with the event.
                string matricula = TratarMatriculaInterna.obterMatricula(item);

                //envia evento para API
                retorno = API.EnviarEvento(item.Xml_Evento, item.Nr_Inscricao, item.Tp_Inscricao.ToString(), matricula);

                st.Stop();


                if (!retorno.TemErro)
                {
                    logger.Info(string.Format(" Evento Id: {0} enviado com sucesso para o Comunicador em {1}. (Dados do Evento: {2})", item.ID, string.Format("{0:mm\\:ss\\:ffffff} segs.", st.Elapsed), item.ToString()));
                }
                else
                {
                    logger.Error(string.Format(" Evento Id: {0} falhou ao ser enviado para o Comunicador em {1}. (Dados retornados do Comunicador: {2})", item.ID, string.Format("{0:mm\\:ss\\:ffffff} segs.", st.Elapsed), retorno.ToString()));
                    logger.Error(retorno.Errors.ToString());
                }

                // This runs whether or not the response reported errors: both outcomes are logged
                // and the item moves to Processando.
                item.Status = StatusEventoFilaESocial.Processando;

                daoLocal.Update(item);

            }
            catch (Exception ex)
            {
                logger.Error(ex);
                // If the failure happened before the DAO was created, the status cannot be
                // persisted, so the item is only logged and rethrown.
                if (daoLocal != null)
                {
                    item.Status = StatusEventoFilaESocial.Falha;
                    daoLocal.Update(item);
                }

                throw ex;
            }

        }

        /// <summary>
        /// Envia o Certificado Digital
        /// </summary>
        /// <param name="item"></param>
        [AutomaticRetry(Attempts = Int32.MaxValue)]
        public void EnviarCertificado(FilaCertificadoModel item)
        {
            FilaCertificadoDigital filaDao = null;

            try
            {
                filaDao = new FilaCertificadoDigital();

                //decodifica os dados para envio
                byte[] certificado = item.Sb_Certificado_Digital;
                // The stored password is kept encoded and is decoded with Codificador before
                // sending.
                string senha = GARMETIX.GP.Utils.Codificador.Decode(item.Ds_Senha);
                // The path is stripped to its file name, and "Certificado" is used when that name
                // is empty. For example, "C:\certs\empresa.pfx" becomes "empresa.pfx".
                string nomeCertificado = string.IsNullOrEmpty(Path.GetFileName(item.Nm_Arquivo)) ? "Certificado" : Path.GetFileName(item.Nm_Arquivo);
                
                //validação extra
                nomeCertificado = GPUtils.RemoveCaracteresAcentuados(nomeCertificado);

                #region validações de regra de negócio
                // An empty byte array is rejected before any network call is made.
                if (certificado.Length == 0)
                {
                    throw new Exception(string.Format("Certificado informado é inválido (zero bytes)."));
                }

                // This checks the stored encoded value, not the decoded senha.
                if (string.IsNullOrWhiteSpace(item.Ds_Senha))
                {
                    throw new Exception(string.Format("Senha do certificado deve ser informada."));
                } 
                #endregion

                #region valida se o comunicador está online
                var resultValida = API.TestarComunicacao();

                if (!resultValida.sucesso)
                {
                    var msgErro = string.Format("Comunicador estava offline as {0}. O Certificado será enviado mais tarde.", DateTime.Now);
                    // Unlike EnviarEvento, an offline communicator throws here, so the retry
                    // attribute schedules another attempt.
                    throw new Exception(msgErro);
                }

                #endregion

                EnviarCertificadoResponse retorno = null;
                //envia certificado para API
                retorno = API.EnviarCertificado(certificado, item.Nr_Inscricao, nomeCertificado, senha, item.TpInscOutorgado, item.NrInscOutorgado);

                st.Stop();

                //respostas
                if (!retorno.TemErro)
                {
                    logger.Info(string.Format("    Evento Id: {0} Certificado enviado com sucesso para o Comunicador.", item.ID));
                    // The queue row is deleted only on success. On an API error the errors are
                    // logged and the method returns normally, so the row stays and no retry is
                    // triggered.
                    filaDao.Delete(item);
                }
                else
                {
                    logger.Error(string.Format("Falha ao enviar o Certificado Id {0}-{1} ao Comunicador.", item.ID, item.Nm_Certificado));
                    foreach (var erro in retorno.Errors)
                    {
                        logger.Error(string.Format("    {0}", erro.Msg));
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

        }

        /// <summary>
        /// Throttles sends across all instances using the static GPUtils.DataUltimoEnvio. Example:
        /// with an interval of 1000 ms and a last send 300 ms ago, diff is 300, which is below
        /// 1000, so the thread sleeps 700 ms before continuing.
        /// </summary>
        void Delay()
        {
            // Math.Abs keeps diff positive even if DataUltimoEnvio is later than now.
            int diff = Math.Abs((int)(DateTime.Now - GPUtils.DataUltimoEnvio).TotalMilliseconds);

            if (diff < TimeSpan.FromMilliseconds(GPUtils.IntervaloDeEnvioEntreEventos).TotalMilliseconds)
            {
                int delay = Convert.ToInt32((Math.Abs(GPUtils.IntervaloDeEnvioEntreEventos) - diff));
                logger.Debug("A diferença de tempo entre envio simultâneos foi de: " + diff + "ms. Aguarando: " + delay + " ms");
                Thread.Sleep(delay);
            }

            // The timestamp is stamped after any wait, so the next caller measures from this send.
            GPUtils.DataUltimoEnvio = DateTime.Now;
        }

        public IEnumerable<EventoNaFila> FiltrarPorStatus(IEnumerable<EventoNaFila> lstEventosFiltrar, StatusEventoFilaESocial enumStatus)
        {
            // The result is copied into a List, so later changes to the source do not affect it.
            return lstEventosFiltrar.Where(c => c.Status == enumStatus).ToList();
        }

        /// <summary>
        /// Retorna os eventos anteriores na fila de acordo com a ordenação e os seta aos itens de origem
        /// </summary>
        /// <param name="lstItensOrigem"></param>
        /// <returns></returns>
        public List<EventoNaFila> ObterESetarEventosAnteriores(List<EventoNaFila> lstItensOrigem)
        {
            // For each origin item, finds other queued events with the same event type and key,
            // and links the last match as EventoAnteriorNaFila. Every origin item is returned,
            // linked or not. An empty input returns an empty list without querying.
            var lstEventosMesmaChave = new List<EventoNaFila>();
            var lstItensRetonro = new List<EventoNaFila>();

            try
            {
                if (lstItensOrigem.Count > 0)
                {
                    //monta IN com os eventos que participam da lista        
                    var lstEventos = lstItensOrigem.GroupBy(l => l.Nm_Evento).Select(l => l.Key);
                    // Each distinct event name is wrapped in single quotes, with embedded quotes
                    // doubled, to build the SQL IN list. For example, S-2200 and S-2299 become
                    // 'S-2200','S-2299'.
                    string eventos = string.Join(",", lstEventos.Select(s => string.Format("'{0}'", (s ?? string.Empty).Replace("'", "''"))));

                    //consulta eventos da fila por id_chave  
                    lstEventosMesmaChave = DAOFila.Query
                        (" SELECT * FROM " + daoFila.TableName +
                        " WHERE Status IN (2,7) AND NM_EVENTO IN ( " + eventos + ") ", daoFila.Banco)
                      .ToList();

                    //filtra eventos por chave
                    foreach (var itemOrigem in lstItensOrigem)
                    {
                        var lstEventosComChave = lstEventosMesmaChave.Where(e => e.TipoEvento == itemOrigem.TipoEvento).ToList();
                        var lstEventosAnteriores = daoFila.FiltrarPorChave(lstEventosComChave, itemOrigem.Chave);
                        // The origin item itself is excluded by ID, so it never becomes its own
                        // previous event.
                        lstEventosAnteriores = lstEventosAnteriores.Where(ev => ev.ID != itemOrigem.ID);

                        //se houver eventos anteiores seta ao item de origem
                        if (lstEventosAnteriores.Count() > 0)
                        {
                            // When several events match, the last one in the sequence returned by
                            // FiltrarPorChave is used.
                            itemOrigem.EventoAnteriorNaFila = lstEventosAnteriores.Last();
                        }

                        lstItensRetonro.Add(itemOrigem);
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return lstItensRetonro;
        }

        /// <summary>
        /// Retorna os eventos da fila coms eus retornos do comunicador
        /// </summary>
        /// <param name="lstEventosDaFila"></param>
        /// <returns></returns>
        public List<EventoNaFila> ObterESetarEventoDoComunicador(List<EventoNaFila> lstEventosDaFila)
        {
            // Makes a single ConsultarStatusEvento call covering both the items' XML ids and their
            // previous events' ids. Each item, and any previous event that Existe, is then given
            // its matching communicator record.
            var lstEventos = new List<EventoNaFila>();

            var lstIdsEsocial = new List<string>();
            var lstIdsEsocialAnterior = new List<string>();

            foreach (EventoNaFila itemEvento in lstEventosDaFila)
            {

                lstIdsEsocial.Add(itemEvento.Id_xml_evento);

                if (itemEvento.EventoAnteriorNaFila != null)
                {
                    lstIdsEsocialAnterior.Add(itemEvento.EventoAnteriorNaFila.Id_xml_evento);
                }
            }

            // Union removes duplicate ids, so an id shared by an item and another item's previous
            // event is queried once.
            var lstIdsEsocialUnion = lstIdsEsocial.Union(lstIdsEsocialAnterior).ToList();

            var lstEventosComunicador = API.ConsultarStatusEvento(lstIdsEsocialUnion).ToList();

            foreach (EventoNaFila itemAtual in lstEventosDaFila)
            {
                //questão que recupera a última atualização do evento no comunicador
                var EventoComunicador = lstEventosComunicador.Where(ev => ev.idEsocial == itemAtual.Id_xml_evento).LastOrDefault();
                
                //seta o último evento na lista
                if (EventoComunicador != null)
                {
                    // If no record is found, any EventoNoComunicador the item already had is left
                    // unchanged.
                    itemAtual.EventoNoComunicador = EventoComunicador;
                }
                //verifica se existe anterior e recupera os dados dele
                if (itemAtual.EventoAnteriorNaFila != null && itemAtual.EventoAnteriorNaFila.Existe)
                {
                    EventoNoComunicador EventoComunicadorAnt = lstEventosComunicador.Where(ev => ev.idEsocial == itemAtual.EventoAnteriorNaFila.Id_xml_evento).LastOrDefault();

                    // Unlike the current item, this assignment runs even when nothing matched, so
                    // the previous event's record can be set to null.
                    itemAtual.EventoAnteriorNaFila.EventoNoComunicador = EventoComunicadorAnt;
                }


                lstEventos.Add(itemAtual);
            }

            
            return lstEventos;
        }

        /// <summary>
        /// Exclui eventos da fila que estão agendados
        /// </summary>
        /// <param name="chave"></param>
        public virtual void ExcluiEventosAgendados(ChaveEventoBaseGP chave)
        {
            // Only events in ProcessamentoPendente, the status AgendarEnvio gives scheduled items,
            // are moved to ExclusaoEfetivada. They are updated one by one rather than removed.
            var lstEventosFila = daoFila.ObterEventoPorChave(chave);

            var lstEventosAgendados = FiltrarPorStatus(lstEventosFila, StatusEventoFilaESocial.ProcessamentoPendente);

            foreach (EventoNaFila evento in lstEventosAgendados)
            {
                evento.Status = StatusEventoFilaESocial.ExclusaoEfetivada;

                daoFila.Update(evento);
            }

        }

        /// <summary>
        /// Verifica se existe registro na fila com o mesmo Hash
        /// </summary>
        /// <returns>True = se encontrar ; False = se não encontrar</returns>
        public virtual bool GetExisteEventoNaFila(string HASH)
        {
            // The second argument is always passed as 0L here.
            return daoFila.GetExisteEventoNaFila(HASH, 0L);
            
        }

        public long Inserir(EventoNaFila evento)
        {
            return daoFila.Insert(evento);
        }

        /// <summary>
        /// Salva lote de eventos baseado na lista
        /// </summary>
        /// <param name="eventos">Lista</param>
        /// <returns> ID da inclusão no banco de dados</returns>
        public long Inserir(IEnumerable<EventoNaFila> eventos)
        {
            return daoFila.Insert(eventos);
        }

        /// <summary>
        /// DateTime.MinValue and DateTime.MaxValue mean "no schedule". In that case Dt_Agendamento
        /// is cleared and the event's current status is kept. Any other date sets the date and
        /// ProcessamentoPendente. The id from Inserir is returned.
        /// </summary>
        public long AgendarEnvio(EventoNaFila evento, DateTime dataAgendamento)
        {
            //set dados do agendamento
            if (dataAgendamento != DateTime.MinValue && dataAgendamento != DateTime.MaxValue)
            {
                evento.Dt_Agendamento = dataAgendamento;
                evento.Status = StatusEventoFilaESocial.ProcessamentoPendente;
            }
            else
            {
                evento.Dt_Agendamento = null;
            }

            return Inserir(evento);
        }

        public bool DiagnosticarErrosCertificado()
        {
            bool flgResultado = true;

            try
            {
                // Reads one DtExtracao from the rows marked DIAG_ERRO_CERTIFICADO, formatted with
                // SQL Server style 103 (dd/mm/yyyy). Convert.ToDateTime then parses it using the
                // current culture.
                dynamic strUltimoEnvioErrCert = RepositorioGenerico<String>.Query(@" SELECT TOP 1 CONVERT(VARCHAR(20), DtExtracao, 103) AS DtExtracao FROM LOG_ERROS_CERTIFICADO WHERE DsLogErro = 'DIAG_ERRO_CERTIFICADO' ", daoFila.Banco);

                // With no matching row the method returns true. With a row, the result comes from
                // the comparison below.
                if (strUltimoEnvioErrCert.Count > 0)
                {
                    if (DateTime.Compare(Convert.ToDateTime(strUltimoEnvioErrCert[0]), DateTime.Now) > 300)
                    {
                        flgResultado = true;
                    }
                    else
                    {
                        flgResultado = false;
                    }
                }
                
                return flgResultado;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

        }

    }



}
