/*
 * Puts eSocial events from the GP source into the eSocial_Fila queue and manages their rows there.
 * The Inserir and AgendarEnvio overloads funnel into InserirNaFila, which serializes each event
 * and its key, skips events whose hash is already queued, marks older pending or scheduled rows
 * for the same key and event as obsolete, and hands the new rows to the base class. Later steps
 * read and change those rows. The status setters persist the whole entity through daoFila.Update,
 * EnviarParaComunicador enqueues a Hangfire job and stores its id, and ID_EVENTO_ORIGEM links a
 * row to the one it derives from, which the retification and exclusion checks query.
 */
using Dapper;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using Hangfire;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Linq.Expressions;
using System.Text;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.Fila
{
    /// <summary>
    /// Queue operations for the GP source system, built on the shared daoFila, logger and Inserir
    /// of OperacoesFilaBase. Events from here are tagged with SistemaOrigem "GP".
    /// </summary>
    public class OperacoesFilaGP : OperacoesFilaBase
    {
        /// <summary>
        /// Reads company data on the GP connections. InserirNaFila uses it for the payroll date,
        /// and other methods use it to resolve a company from cdEmpresa or from tpInsc/nrInsc.
        /// </summary>
        public DAOEmpresa daoEmpresa { get; set; }
        /// <summary>
        /// Supplies the current layout version, which RegerarEventoConformeChave stamps on a key
        /// before rebuilding an event.
        /// </summary>
        public eSocialFilaManager filaManager;

        public OperacoesFilaGP()
        {
            daoEmpresa = new DAOEmpresa(ConnectionFactory.ConexoesGP);
            filaManager = new eSocialFilaManager();
        }

        #region Inserir na fila

        /// <summary>
        /// Wraps the single event in a one-item list so the single and list forms share one path.
        /// </summary>
        public virtual bool Inserir(int cdEmpresa, IEventoEsocial layoutEvento, ChaveEventoBaseGP chave, bool ehCargaInicial, long id_Evento_Origem)
        {
            var lstEventos = new List<IEventoEsocial>();
            lstEventos.Add(layoutEvento);

            return Inserir(cdEmpresa, lstEventos, chave, ehCargaInicial, id_Evento_Origem);
        }

        public virtual bool Inserir(int cdEmpresa, IEnumerable<IEventoEsocial> lstEventos, ChaveEventoBaseGP chave, bool ehCargaInicial = false, long id_Evento_Origem = 0)
        {
            // Resolves the company's inscription type and number from cdEmpresa. The queue rows
            // store these, not the company code.
            Empresa empresa = daoEmpresa.ObterDadosEmpresa(cdEmpresa);

            // DateTime.MinValue tells InserirNaFila that no schedule date is set, so
            // Dt_Agendamento stays null.
            return InserirNaFila(empresa.TpInsc, empresa.NrInsc, lstEventos, chave, ehCargaInicial, id_Evento_Origem, StatusEventoFilaESocial.ProcessamentoPendente, DateTime.MinValue);
        }

        public bool Inserir(int tpInsc, string nrInsc, IEventoEsocial layoutEvento, ChaveEventoBaseGP chave, bool ehCargaInicial, long id_Evento_Origem)
        {
            var lstEventos = new List<IEventoEsocial>();
            lstEventos.Add(layoutEvento);

            return InserirNaFila(tpInsc, nrInsc, lstEventos, chave, ehCargaInicial, id_Evento_Origem, StatusEventoFilaESocial.ProcessamentoPendente, DateTime.MinValue);
        }

        public bool Inserir(int tpInsc, string nrInsc, IEnumerable<IEventoEsocial> lstEventos, ChaveEventoBaseGP chave, bool ehCargaInicial = false, long id_Evento_Origem = 0)
        {
            return InserirNaFila(tpInsc, nrInsc, lstEventos, chave, ehCargaInicial, id_Evento_Origem, StatusEventoFilaESocial.ProcessamentoPendente, DateTime.MinValue);
        }

        /// <summary>
        /// Same path as Inserir, except that the row gets status EventoAgendado and the given
        /// dtAgendamento instead of ProcessamentoPendente.
        /// </summary>
        public bool AgendarEnvio(int tpInsc, string nrInsc, IEventoEsocial evento, ChaveEventoBaseGP chave, bool ehCargaInicial, long id_Evento_Origem, DateTime dtAgendamento)
        {
            var lstEventos = new List<IEventoEsocial>();
            lstEventos.Add(evento);

            return InserirNaFila(tpInsc, nrInsc, lstEventos, chave, ehCargaInicial, id_Evento_Origem, StatusEventoFilaESocial.EventoAgendado, dtAgendamento);
        }

        /// <summary>
        /// Turns each event into an EventoNaFila row and inserts the new rows in one call to the
        /// base Inserir. Returns true when that call reports more than zero rows. If an event with
        /// initial load is not a load itself and its load has not been sent, the method returns
        /// true at once. Nothing from this call is then queued, not even events already collected
        /// in lst.
        /// </summary>
        private bool InserirNaFila(int tpInsc, string nrInsc, IEnumerable<IEventoEsocial> lstEventos, ChaveEventoBaseGP chave, bool ehCargaInicial, long id_Evento_Origem, StatusEventoFilaESocial status, DateTime dtAgendamento)
        {
            var sb = new StringBuilder();
            var lst = new List<EventoNaFila>();

            foreach (IEventoEsocial evento in lstEventos)
            {
                // The key is the same for every event in the list, so all rows from one call share
                // this serialized key. MarcaEventosComoObsoletos matches on this text.
                string chaveSerializada = JSONHelper.Serialize(chave);
                string xmlEvento = XMLHelper.Serialize(evento);
                // The hash is computed from the XML after it passes through GPUtils.DuplicaAspas,
                // so the stored XML and the hash agree.
                xmlEvento = GPUtils.DuplicaAspas(xmlEvento);

                // The event's TagsPrincipaisParaCalcularHash is passed to the hash calculation.
                // This hash is the duplicate test at GetExisteEventoNaFila below.
                string hash = EventoUtils.CalcularHashMD5(xmlEvento, evento.TagsPrincipaisParaCalcularHash);
                ChaveEventoBaseGP chaveGP = (ChaveEventoBaseGP)chave;
                // The XSD check is called with the layout version carried in the key. The
                // insertion below does not depend on its outcome.
                EventoUtils.LogarErrosXSD(evento, chaveGP.VersaoLayout);

                //verifica se o evento possui carga inicial e nao foi enviado.

                if (ehCargaInicial == false)
                {
                    // Only the event types listed in EventoPossuiCargaInicial are gated here. For
                    // example, an S2200 outside a load, for a company whose S2200 load is not yet
                    // sent, ends the method with true and queues nothing.
                    if (EventoPossuiCargaInicial(evento.EnumEvento) == true)
                    {
                        if (CargaInicialDoEventoJaFoiEnviada(chaveGP.CdEmpresa, evento.EnumEvento) == false)
                        {
                            return true;
                        }
                    }
                }

                // The XML id and the operation code are read from the quote-processed XML. The
                // operation code is cast to EnumOperacaoEvento below.
                string id = EventoUtils.IdeSocial(xmlEvento);
                int operacao = EventoUtils.RetornaOperacaoEvento(xmlEvento);
                // The company is read again for each event, by the key's CdEmpresa. Its DtFolha
                // becomes the row's competence date.
                DateTime DtFolha = daoEmpresa.ObterDadosEmpresa(chave.CdEmpresa).DtFolha;
                int In_Carga_Inicial = GPUtils.ConverteBooleanParaInt(ehCargaInicial);

                // An event whose hash is already in the queue is skipped without notice. If every
                // event is skipped, lst is empty when it reaches Inserir.
                if (GetExisteEventoNaFila(hash) == false)
                {
                    // Older pending or scheduled rows for the same key and event name are marked
                    // obsolete before the new row is added, so only the newest version waits to be
                    // sent.
                    if (MarcaEventosComoObsoletos(chaveSerializada, evento.EnumEvento.ToString(), ref id_Evento_Origem))
                    {
                        logger.Info($" Evento da fila do tipo {evento.EnumEvento.ToString()} da chave {chaveSerializada} foi marcado como obsoleto devido a nova informação na fila.");
                    }

                    EventoNaFila ev = new EventoNaFila();
                    ev.Nm_Evento = evento.EnumEvento.ToString();
                    ev.Dt_Inclusao = DateTime.Now;
                    ev.Tp_Inscricao = tpInsc;
                    ev.Nr_Inscricao = nrInsc;
                    ev.Chave_Evento = chaveSerializada;
                    ev.Xml_Evento = xmlEvento;
                    ev.hash = hash;
                    ev.Id_xml_evento = id;
                    ev.Operacao_evento = (EnumOperacaoEvento)operacao;
                    ev.Dt_Competencia = DtFolha;
                    ev.In_Carga_Inicial = In_Carga_Inicial;
                    ev.ID_Evento_Origem = id_Evento_Origem;
                    ev.Status = status;
                    ev.SistemaOrigem = "GP";

                    // MinValue and MaxValue both mean "not scheduled" and leave Dt_Agendamento
                    // null. Any other date is stored as the schedule.
                    if (dtAgendamento != DateTime.MinValue && dtAgendamento != DateTime.MaxValue)
                    {
                        ev.Dt_Agendamento = dtAgendamento;
                    }
                    else
                    {
                        ev.Dt_Agendamento = null;
                    }

                    // The layout version is stored as its integer value.
                    ev.VERSAO_LAYOUT = (int)chaveGP.VersaoLayout;

                    lst.Add(ev);
                }
            }

            return (Inserir(lst) > 0);
        }

        #endregion Inserir na fila

        #region Regerar evento conforme chave

        /// <summary>
        /// Rebuilds an event from its stored key. The JSON key is turned back into its typed key
        /// and stamped with the current layout version. The matching per-event operation class,
        /// created on the extractor connection string, then generates the event again. Returns true
        /// once that call finishes and false for any type without a case below. Each case casts the
        /// key to its own type, so a key of another type throws InvalidCastException.
        /// </summary>
        public bool RegerarEventoConformeChave(EventoNaFila evento)
        {
            logger.Debug("[Evento Regerado] Solicitado regeração do evento ID: " + evento.ID);

            ChaveEventoBaseGP chave = EventoUtils.ObterChavePorEvento(evento.TipoEvento, evento.Chave_Evento);
            // The stored layout version is replaced, so the rebuilt event follows the layout that
            // is current now, not the one it was first built with.
            chave.VersaoLayout = this.filaManager.ObterVersaoLayoutAtual();

            switch (evento.TipoEvento)
            {
                case EnumEvento.S1000:
                    GARMETIX.eSocial.eSocialFila.Operacoes.S1000.Operacoes_S1000 operacoesS1000 = new eSocialFila.Operacoes.S1000.Operacoes_S1000(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);

                    operacoesS1000.Incluir((ChaveS1000)chave) ;

                    return true;
                case EnumEvento.S1005:
                    var operacoesS1005 = new eSocialFila.Operacoes.S1005.Operacoes_S1005(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);

                    operacoesS1005.Incluir((ChaveS1005)chave);

                    return true;
                case EnumEvento.S1010:
                    GARMETIX.eSocial.eSocialFila.Operacoes.S1010.Operacoes_S1010 operacoesS1010 = new eSocialFila.Operacoes.S1010.Operacoes_S1010(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);

                    operacoesS1010.Incluir((ChaveS1010)chave);

                    return true;
                case EnumEvento.S1020:
                    GARMETIX.eSocial.eSocialFila.Operacoes.S1020.Operacoes_S1020 operacoesS1020 = new eSocialFila.Operacoes.S1020.Operacoes_S1020(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);

                    operacoesS1020.Incluir((ChaveS1020)chave);

                    return true;
                case EnumEvento.S1070:
                    var operacoesS1070
                        = new eSocialFila.Operacoes.S1070.Operacoes_S1070(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    operacoesS1070.Incluir((ChaveS1070)chave);
                    return true;
                case EnumEvento.S2200:
                    eSocialFila.Operacoes.S2200.Operacoes_S2200 dao = new eSocialFila.Operacoes.S2200.Operacoes_S2200(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    dao.Incluir((ChaveS2200)chave);

                    return true;
                case EnumEvento.S2205:
                    var cfg = new eSocialFila.Operacoes.S2205.Operacoes_S2205(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    cfg.Incluir((ChaveS2205)chave);
                    return true;
                case EnumEvento.S2206:
                    var ceb = new eSocialFila.Operacoes.S2206.Operacoes_S2206(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    // S2206 is rebuilt through Alterar rather than Incluir; S2306 below does the
                    // same.
                    ceb.Alterar((ChaveS2206)chave);
                    return true;
                case EnumEvento.S2230:
                    eSocialFila.Operacoes.S2230.Operacoes_S2230 operS2230 = new eSocialFila.Operacoes.S2230.Operacoes_S2230(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    // The S2230 case also needs the generation type, which is looked up from the
                    // key's absence reason code before Incluir.
                    TipoGeracaoAfastTemporario tipoGeracao = EventoUtils.BuscarTipoAfastamentoTemporario(((ChaveS2230)chave).CodigoMotivoAfastamento);

                    operS2230.Incluir((ChaveS2230)chave, tipoGeracao);

                    return true;
                case EnumEvento.S2231:
                    var operS2231 = new eSocialFila.Operacoes.S2231.Operacoes_S2231(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    operS2231.Incluir((ChaveS2231)chave);
                    return true;
                case EnumEvento.S2298:
                    eSocialFila.Operacoes.S2298.Operacoes_S2298 oper2298 = new eSocialFila.Operacoes.S2298.Operacoes_S2298(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2298.Incluir((ChaveS2298)chave);
                    return true;
                case EnumEvento.S2299:
                    eSocialFila.Operacoes.S2299.Operacoes_S2299 oper2299 = new eSocialFila.Operacoes.S2299.Operacoes_S2299(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2299.Incluir((ChaveS2299)chave);

                    return true;
                case EnumEvento.S2300:
                    eSocialFila.Operacoes.S2300.Operacoes_S2300 oper2300 = new eSocialFila.Operacoes.S2300.Operacoes_S2300(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2300.Incluir((ChaveS2300)chave);

                    return true;
                case EnumEvento.S2306:
                    eSocialFila.Operacoes.S2306.Operacoes_S2306 oper2306 = new eSocialFila.Operacoes.S2306.Operacoes_S2306(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2306.Alterar((ChaveS2306)chave);

                    return true;
                case EnumEvento.S2399:
                    eSocialFila.Operacoes.S2399.Operacoes_S2399 oper2399 = new eSocialFila.Operacoes.S2399.Operacoes_S2399(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2399.Incluir((ChaveS2399)chave);

                    return true;
                case EnumEvento.S2400:
                    eSocialFila.Operacoes.S2400.Operacoes_S2400 oper2400 = new eSocialFila.Operacoes.S2400.Operacoes_S2400(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2400.Incluir((ChaveS2400)chave);

                    return true;
                case EnumEvento.S2405:
                    var oper2405 = new eSocialFila.Operacoes.S2405.Operacoes_S2405(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString);
                    oper2405.Incluir((ChaveS2405)chave);
                    return true;
                default:
                    return false;
            }
        }

        #endregion Regerar evento conforme chave

        /// <summary>
        /// A new DAO is created on the GP connections for each call. InserirNaFila calls this once
        /// for each gated event.
        /// </summary>
        public bool CargaInicialDoEventoJaFoiEnviada(int cdEmpresa, EnumEvento evento)
        {
            DAOeSocial_EventoCargaInicial dao = new DAOeSocial_EventoCargaInicial(ConnectionFactory.ConexoesGP);

            return dao.CargaInicialDoEventoJaFoiEnviada(cdEmpresa, evento);
        }

        /// <summary>
        /// The key is passed straight to the queue DAO; filtering happens there.
        /// </summary>
        public virtual IEnumerable<EventoNaFila> ObterEventoPorChave(ChaveEventoBaseGP chave)
        {
            return daoFila.ObterEventoPorChave(chave);
        }

        /// <summary>
        /// Retorna os eventos do tipo Exclusão de acordo com a chave
        /// </summary>
        /// <param name="chave"></param>
        /// <returns></returns>
        public virtual IEnumerable<EventoNaFila> ObterEventoAExcluir(ChaveEventoBaseGP chave)
        {
            return daoFila.ObterEventoAExcluir(chave);
        }

        /// <summary>
        /// Logs the exception and rethrows it with a bare throw, which keeps the original stack
        /// trace for callers.
        /// </summary>
        public override bool GetExisteEventoNaFila(string HASH)
        {
            try
            {
                return base.GetExisteEventoNaFila(HASH);
            }
            catch (Exception ex)
            {
                logger.Error(ex);

                throw;
            }
        }

        /// <summary>
        /// Points row ID at its origin row. Both values are longs written into the SQL text. It
        /// runs on the queue DAO's database and table.
        /// </summary>
        public virtual void UpdateIDOrigem(long ID, long ID_EVENTO_ORIGEM)
        {
            try
            {
                RepositorioGenerico<object>.Execute($" UPDATE {daoFila.TableName}  SET ID_EVENTO_ORIGEM = {ID_EVENTO_ORIGEM.ToString()}" +
                    $" WHERE ID = {ID.ToString()} ", daoFila.Banco);
            }
            catch (Exception ex)
            {
                logger.Error(ex);

                throw;
            }
        }

        /// <summary>
        /// Returns true when at least one row names ID as its origin and does not have status
        /// EventoRegerado. Any other status, such as pending or sent, counts as a retification or
        /// exclusion. Failures are logged and rethrown.
        /// </summary>
        public virtual bool EventoRetificadoOuExcluido(long ID)
        {
            try
            {
                List<object> eventosRetificados = RepositorioGenerico<object>.Query(
                    $" SELECT ID FROM {daoFila.TableName}" +
                    $" WHERE ID_EVENTO_ORIGEM = {ID.ToString()}" +
                    $" AND Status <> {((int)StatusEventoFilaESocial.EventoRegerado).ToString()} ", daoFila.Banco).ToList();

                if (eventosRetificados.Count == 0)
                {
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                logger.Error(ex);

                throw;
            }
        }

        /// <summary>
        /// daoFila.Update writes the whole entity, so the caller must already have set the new XML
        /// and any other changed fields on evtFila.
        /// </summary>
        public virtual void UpdateXmlEvento(EventoNaFila evtFila)
        {
            daoFila.Update(evtFila);
        }

        /// <summary>
        /// Atualiza Id do trabalho do hangfire na fila de processamento
        /// </summary>
        /// <param name="evt"></param>
        /// <returns></returns>
        public void UpdateHangfireJobId(EventoNaFila evt)
        {
            // Same whole-entity update as UpdateXmlEvento; the caller sets HangfireJobId before
            // calling.
            daoFila.Update(evt);
        }

        /// <summary>
        /// Resets the queue for the inscription. Only if that reports success does it clear
        /// DT_ENVIO on every row of ESOCIAL_EVENTOCARGAINICIAL in the company's GP database. The
        /// UPDATE has no WHERE clause. Returns true only when both steps changed something, so a
        /// queue reset with an empty load table still returns false.
        /// </summary>
        public bool ResetarDadosESocial(int tpInsc, string nrInsc)
        {
            bool resetouCargaInicial = false;

            bool resetouFila = daoFila.ResetarFilaESocial(tpInsc, nrInsc);
            // The company is looked up even when the queue reset fails; its CdEmpresa selects the
            // GP database below.
            Empresa empresa = daoEmpresa.ObterDadosEmpresa(tpInsc, nrInsc);

            if (resetouFila)
            {
                var banco = ConnectionFactory.ConexoesGP.ObterConexao(empresa.CdEmpresa);

                resetouCargaInicial = RepositorioGenerico<object>.Execute(
                    $" UPDATE {banco.NomeCompletoBanco}.dbo.ESOCIAL_EVENTOCARGAINICIAL " +
                    $" SET DT_ENVIO = NULL ", banco) > 0;
            }

            return resetouFila && resetouCargaInicial;
        }

        /// <summary>
        /// Verifica se há eventos de exclusão para a chave passada
        /// </summary>
        /// <param name="chave"></param>
        /// <param name="nrInsc"></param>
        /// <param name="tpInsc"></param>
        /// <returns></returns>
        public virtual IEnumerable<EventoNaFila> ObterEventosDeExclusaoPorChave(ChaveEventoBase chave, int tpInsc = 0, string nrInsc = "")
        {
            // Loads every S3000 row for the inscription. With the defaults 0 and "", the DAO
            // decides what those mean. The list is then filtered in memory.
            IEnumerable<EventoNaFila> eventosEstruturaOrganizacional = daoFila.ObterPorTipoEventos(EnumEvento.S3000, tpInsc, nrInsc);

            string chaveSerializada = JSONHelper.Serialize(chave);
            string nmEvento = EventoUtils.FormatarNomeEventoEsocial(chave.EnumEvento);
            // Matching compares the serialized key text exactly, so the given key must serialize
            // to the same JSON as the stored one. A match also needs the XML tpEvento tag to equal
            // the formatted name of the key's event type.
            return eventosEstruturaOrganizacional.Where(ev => ev.Chave_Evento == chaveSerializada
                                                                && XMLHelper.RecuperarValorTagXml(ev.Xml_Evento, "tpEvento") == nmEvento);
        }

        /// <summary>
        /// Sets status Obsoleto on rows with the same serialized key and event name whose status is
        /// ProcessamentoPendente or EventoAgendado. Returns true when at least one row changed.
        /// S3000, S2230, S2231 and S2250 are never obsoleted. The ref parameter is not assigned
        /// here.
        /// </summary>
        public bool MarcaEventosComoObsoletos(string ChaveSerializada, string NomeEvento, ref long id_Evento_Origem)
        {
            try
            {
                //eventos que não podem ser marcados como obsoletos
                if (NomeEvento == EnumEvento.S3000.ToString())
                {
                    return false;
                }

                if (NomeEvento == EnumEvento.S2230.ToString())
                {
                    return false;
                }

                if (NomeEvento == EnumEvento.S2231.ToString())
                {
                    return false;
                }
                if (NomeEvento == "S2250")
                {
                    return false;
                }

                // Key and name go in as Dapper parameters. The status codes are integer enum
                // values joined into the SQL text.
                StringBuilder sql = new StringBuilder();
                sql.AppendLine("UPDATE eSocial_Fila SET Status = " + (int)StatusEventoFilaESocial.Obsoleto + " WHERE ID IN ");
                sql.AppendLine(" ( ");
                sql.AppendLine("    SELECT ID ");
                sql.AppendLine("    FROM eSocial_Fila ");
                sql.AppendLine("    WHERE CHAVE_EVENTO = " + "@Chave_Evento");
                sql.AppendLine("        AND NM_EVENTO = @Nm_Evento ");
                sql.AppendLine("        AND Status IN ( " + (int)StatusEventoFilaESocial.ProcessamentoPendente + "," + (int)StatusEventoFilaESocial.EventoAgendado + ")");
                sql.AppendLine(" ) ");

                int rowAffected = 0;

                // The update runs on the extractor database connection, opened here and disposed
                // by the using block.
                using (IDbConnection conn = ConnectionFactory.ConexoesExtrator.BancoExtrator.Connection)
                {
                    conn.Open();
                    rowAffected = conn.Execute(sql.ToString(), new { Chave_Evento = ChaveSerializada, Nm_Evento = NomeEvento });
                }

                if (rowAffected > 0)
                {
                    return true;
                }

                return false;
            } catch (Exception ex)
            {
                logger.Error(ex);

                throw;
            }
        }

        /// <summary>
        /// The key must be a ChaveS2230, or the cast throws. Rows of the key's event type are
        /// loaded by NrInsc with tpInsc 0. They are kept when their deserialized key has the same
        /// matrícula, contract and company. Each row's Chave must also cast to ChaveS2230.
        /// </summary>
        public virtual IEnumerable<EventoNaFila> ObterAfastamentosColaborador(ChaveEventoBase chave)
        {
            ChaveS2230 chave2230 = (ChaveS2230)chave;
            IEnumerable<EventoNaFila> eventos2230 = daoFila.ObterPorTipoEventos(chave.EnumEvento, 0, chave2230.NrInsc);

            return eventos2230.Where(c => ((ChaveS2230)c.Chave).CdMatricula == chave2230.CdMatricula
                                             && ((ChaveS2230)c.Chave).SqContrato == chave2230.SqContrato
                                             && ((ChaveS2230)c.Chave).CdEmpresa == chave2230.CdEmpresa);
        }

        #region Limpeza Ambiente Producão Restrita

        /// <summary>
        /// Returns the last SRemoverEmpregador row in the order the DAO returns them, or null when
        /// there is none.
        /// </summary>
        public EventoNaFila ObterEventoLimpezaProducaoRestrita(int tpInsc, string nrInsc)
        {
            IEnumerable<EventoNaFila> ev9999 = daoFila.ObterPorTipoEventos(EnumEvento.SRemoverEmpregador, tpInsc, nrInsc);
            if (ev9999.Count() > 0)
            {
                return ev9999.LastOrDefault();
            }

            return null;
        }

        #endregion

        /// <summary>
        /// True when an S3000 row names ID as its origin and its status is neither 2 nor 7. Errors
        /// are logged and rethrown. The lstStatus values are joined to "2,7" for the NOT IN clause.
        /// </summary>
        public virtual bool ExisteEventoDeExclusaoParaID(long ID)
        {
            bool existe = false;

            try
            {
                var lstStatus = new List<int>();
                lstStatus.Add(2);
                lstStatus.Add(7);

                string statusFiltram = String.Join(",", lstStatus);

                List<object> eventos = RepositorioGenerico<object>.Query(
                   $" SELECT ID FROM eSocial_Fila WHERE NM_EVENTO = '{EnumEvento.S3000}' AND ID_EVENTO_ORIGEM = {ID.ToString()}" +
                   $" AND  Status NOT IN ({statusFiltram} )", daoFila.Banco).ToList();

                if (eventos.Count == 0)
                {
                    existe = false;
                }
                else
                {
                    existe = true;
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);

                throw;
            }

            return existe;
        }
        /// <summary>
        /// Retorna os eventos que estão p/ enviar com determinada matrícula e contrato,ordenados do mais recente p/ o mais antigo
        /// </summary>
        /// <param name="tpInsc"></param>
        /// <param name="nrInsc"></param>
        /// <param name="cdMatricula"></param>
        /// <param name="sqContrato"></param>
        /// <returns></returns>
        public List<EventoNaFila> ObterEventosPorMatricula(int tpInsc, string nrInsc, int cdMatricula, int sqContrato)
        {
            // An empty event name means no name filter in the overload below.
            return ObterEventosPorMatricula(tpInsc, nrInsc, cdMatricula, sqContrato, string.Empty);
        }
        /// <summary>
        /// Retorna os eventos que estão p/ enviar com determinada matrícula e contrato,ordenados do mais recente p/ o mais antigo
        /// </summary>
        /// <param name="tpInsc"></param>
        /// <param name="nrInsc"></param>
        /// <param name="cdMatricula"></param>
        /// <param name="sqContrato"></param>
        /// <param name="NM_Evento"></param>
        public List<EventoNaFila> ObterEventosPorMatricula(int tpInsc, string nrInsc, int cdMatricula, int sqContrato, string NM_Evento)
        {
            List<EventoNaFila> eventos = new List<EventoNaFila>();

            try
            {
                // Normalizes the name. For example " s-2200 " becomes "S2200", compared with the
                // upper-cased NM_EVENTO. A null name throws NullReferenceException here.
                NM_Evento = NM_Evento.Replace("-", string.Empty).ToUpper().Trim();

                using (IDbConnection conn = daoFila.Banco.Connection)
                {
                    conn.Open();

                    // Both patterns require a comma and quote after the number. With cdMatricula
                    // 12 the pattern is '%CDMATRICULA":12,"%', which matches "CdMatricula":12,"...
                    // but not 123. A property that is the last one in the JSON, and so followed by
                    // a closing brace, would not match.
                    string sql = $" SELECT * FROM eSocial_Fila " +
                            $" WHERE TP_INSCRICAO = @TpInsc" +
                            $"   AND NR_INSCRICAO = @NrInsc " +
                            $"   AND UPPER(CHAVE_EVENTO) like '%CDMATRICULA\":{cdMatricula},\"%'" +
                            $"   AND UPPER(CHAVE_EVENTO) like '%SQCONTRATO\":{sqContrato},\"%' ";

                    if (!string.IsNullOrEmpty(NM_Evento))
                    {
                        sql = sql + " AND UPPER(NM_EVENTO) = @NmEvento ";
                    }
                    // Highest ID first, which is the "most recent first" order the summary
                    // describes.
                    sql += " ORDER BY ID DESC";

                    // NmEvento is always bound but only used when the name filter was appended.
                    // The null transaction and buffered true load every row before the connection
                    // closes.
                    eventos = conn.Query<EventoNaFila>(sql, new { TpInsc = tpInsc, NrInsc = nrInsc, NmEvento = NM_Evento.ToUpper().Trim() }, null, true).ToList();
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return eventos;
        }

        /// <summary>
        /// Hangfire serializes the EnviarEvento call and its argument when it enqueues the job. The
        /// job gets evento as it was at that moment, before HangfireJobId is set. The returned job
        /// id string is converted to int, which throws FormatException if it is not numeric. The id
        /// is then stored on the row.
        /// </summary>
        public int EnviarParaComunicador(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, enviado para o Comunicador, chave {evento.Chave_Evento}.");

            int jobId = Convert.ToInt32(BackgroundJob.Enqueue(() => EnviarEvento(evento)));

            evento.HangfireJobId = jobId;

            daoFila.Update(evento);

            return jobId;
        }

        public void VoltarEventoParaFila(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, voltou para fila com status Pendente, chave {evento.Chave_Evento}.");

            // Only the status changes in memory, but daoFila.Update persists the whole entity,
            // including any other edits the caller made.
            evento.Status = StatusEventoFilaESocial.ProcessamentoPendente;

            daoFila.Update(evento);
        }

        public void VoltarEventoParaFilaErroCertificado(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, voltou para fila com status Erro Certificado, chave {evento.Chave_Evento}.");

            // Same status and persistence as AlterarStatusParaErroCertificado below; only the log
            // message differs.
            evento.Status = StatusEventoFilaESocial.ErroCerrtificado;

            daoFila.Update(evento);
        }

        public void AlterarStatusParaIgnorado(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, o processamento foi ignorado, chave {evento.Chave_Evento}.");

            evento.Status = StatusEventoFilaESocial.Ignorado;

            daoFila.Update(evento);
        }

        public void AlterarStatusParaRegerado(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, alterou status para Regerado, chave {evento.Chave_Evento}.");

            // EventoRetificadoOuExcluido ignores rows with this status when looking for
            // retifications.
            evento.Status = StatusEventoFilaESocial.EventoRegerado;

            daoFila.Update(evento);
        }

        public void AlterarStatusParaErroCertificado(EventoNaFila evento)
        {
            logger.Info($"Evento {evento.Nm_Evento}, alterou status para Erro Certificado, chave {evento.Chave_Evento}.");

            evento.Status = StatusEventoFilaESocial.ErroCerrtificado;

            daoFila.Update(evento);
        }

        public void ObterESetarEventosAnteriores(List<EventoNaFila> lstEventos)
        {
            // Passes the list straight to the base class implementation.
            base.ObterESetarEventosAnteriores(lstEventos);
        }

        /// <summary>
        /// Lists the event types that are held back in InserirNaFila until their initial load is
        /// sent. Every other type returns false.
        /// </summary>
        public bool EventoPossuiCargaInicial(EnumEvento evento)
        {
            switch (evento)
            {
                case EnumEvento.S1000:
                case EnumEvento.S1005:
                case EnumEvento.S1010:
                case EnumEvento.S1020:
                case EnumEvento.S1070:
                case EnumEvento.S2200:
                    return true;
                case EnumEvento.S2400:
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Deletes the single row with this ID using a Dapper parameter. No result is checked, so
        /// an unknown ID passes without error. Failures are logged and rethrown.
        /// </summary>
        public virtual void DeletaEvtPorId(long ID)
        {
            try
            {
                using (IDbConnection conn = daoFila.Banco.Connection)
                {
                    conn.Open();

                    string sql =
                        $" DELETE FROM {daoFila.TableName} " +
                        $" WHERE ID = @ID ";

                    conn.Execute(sql, new { ID });
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Delegates the removal of the inscription's grouped S1005 rows to the queue DAO.
        /// </summary>
        public void ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(int tpInsc, string nrInsc)
        {
            daoFila.ExcluirEventoProducaoRestritaS1005Agrupados(tpInsc, nrInsc);
        }
    }
}
