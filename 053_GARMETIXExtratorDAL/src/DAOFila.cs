/*
 * Manages the event queue table behind the eSocial extractor, running Dapper SQL through
 * connections taken from the inherited Banco object. Workers claim rows with locking
 * SELECT-then-UPDATE pairs in one transaction: pending rows become Processando, and scheduled rows
 * whose date has come become ProcessamentoPendente. Other methods check duplicates by hash, update
 * status, delete, count, and clear one inscription's rows together with their HangFire jobs.
 * Lookups by event key load every row of the key's event type and narrow them in memory with
 * FiltrarPorChave. Every database method opens and disposes its connection itself, logs any
 * exception and rethrows it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Dapper;
using NLog;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;



namespace GARMETIX.Extrator.DAL
{
    /// <summary>
    /// Repository over EventoNaFila rows; TableName and Banco come from the generic base class and
    /// are used by every query here.
    /// </summary>
    public class DAOFila : RepositorioGenerico<EventoNaFila>
    {
        #region Variáveis estáticas

        /// <summary>
        /// One logger shared by all instances; every catch block writes the exception here before
        /// rethrowing, so callers still see the failure.
        /// </summary>
        static Logger logger = LogManager.GetCurrentClassLogger();

        #endregion


        #region Construtores

        /// <summary>
        /// Both constructors only hand their argument to the base repository, which supplies the
        /// Banco connection source used by every method.
        /// </summary>
        public DAOFila(string connectionString) : base(connectionString) { }

        public DAOFila(BancoBase bancoExtrator) : base(bancoExtrator) { }

        #endregion

        public List<EventoNaFila> ObterEventosParaProcessar(StatusEventoFilaESocial statusEvento)
        {
            List<EventoNaFila> listaEventosMarcados;
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();
                    using (var tran = conexaoExtrator.BeginTransaction())
                    {
                        try
                        {
                            // UPDATLOCK.READPAST -> Não enxerga nada que esteja bloqueado
                            string strSelectEvento = " SELECT * FROM " + TableName + " WITH (updlock, readpast)    WHERE Status = @Status  ";
                            // updlock keeps an update lock on each selected row until commit, and
                            // readpast skips rows another transaction already holds. For example,
                            // two workers polling at once split the pending rows instead of both
                            // getting them.
                            listaEventosMarcados = conexaoExtrator.Query<EventoNaFila>(strSelectEvento,
                                                                                       new
                                                                                       {
                                                                                           Status = statusEvento
                                                                                       },
                                                                                       transaction: tran,
                                                                                       commandType: CommandType.Text)
                                                                                  .ToList();

                            // The status is changed on the in-memory objects first, because the
                            // following Execute reads @Status from these same objects. The
                            // returned list therefore already carries Processando.
                            listaEventosMarcados.ForEach(elem => elem.Status = StatusEventoFilaESocial.Processando);
                            
                            string updateEvento = "UPDATE " + TableName + " set Status = @Status where Id = @Id";
                            conexaoExtrator.Execute(updateEvento, listaEventosMarcados, transaction: tran);
                            
                            // The locks taken by the SELECT are held until this commit. A failure
                            // before it rolls back, and the rows keep their original status for
                            // the next poll.
                            tran.Commit();
                        }
                        catch (Exception e)
                        {
                            tran.Rollback();
                            logger.Error(e);
                            throw;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return listaEventosMarcados;
        }

        /// <summary>
        /// Moves scheduled events whose date has arrived back to ProcessamentoPendente inside one
        /// transaction, using the same updlock/readpast claim pattern as ObterEventosParaProcessar.
        /// Always returns true when it returns. Any failure is logged and rethrown rather than
        /// reported as false.
        /// </summary>
        public bool ProcessarEventosAgendados()
        {
            List<EventoNaFila> lstFilaModel = new List<EventoNaFila>();
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();
                    using (var tran = conexaoExtrator.BeginTransaction())
                    {
                        try
                        {
                            // UPDATLOCK.READPAST -> Não enxerga nada que esteja bloqueado
                            string strSelectEvento = "";

                            // The cut-off depends on the local clock. From 20:00 onward, events
                            // scheduled for today are included (<= today). Before that, only
                            // earlier days qualify (< today). For example, an event with
                            // dt_agendamento equal to today is picked at 21:00 but not at 10:00.
                            // COALESCE puts rows with no scheduling date at a fixed early date, so
                            // they always pass the comparison.
                            if (DateTime.Now.Hour >= 20)
                            {
                                strSelectEvento = " SELECT * FROM " + TableName + " WITH (updlock, readpast)" +
                                                  "    WHERE Status = @Status " +
                                                  "      And COALESCE(dt_agendamento, '01/01/1753') <= @DataHoje" +
                                                  " order by dt_agendamento asc";
                            }
                            else
                            {
                                strSelectEvento = " SELECT * FROM " + TableName + " WITH (updlock, readpast)" +
                                                  "    WHERE Status = @Status " +
                                                  "      And COALESCE(dt_agendamento, '01/01/1753') < @DataHoje" +
                                                  " order by dt_agendamento asc";
                            }

                            // DataHoje is today's date with the time part removed, so the
                            // comparison works per calendar day. The order by dt_agendamento puts
                            // null-dated and oldest schedules first.
                            lstFilaModel = conexaoExtrator.Query<EventoNaFila>(strSelectEvento,
                                                                               new
                                                                               {
                                                                                   Status = StatusEventoFilaESocial.EventoAgendado,
                                                                                   DataHoje = DateTime.Now.Date
                                                                               },
                                                                               transaction: tran,
                                                                               commandType: CommandType.Text).ToList();

                            AlterarVersaoXml(lstFilaModel, tran, conexaoExtrator);

                            // Após alterar versão do XML, devemos retornar status para PROCESSAMENTO_PENDENTE
                            AlteraStatusEventoAgendadoParaProcessamentoPendente(lstFilaModel, tran, conexaoExtrator);

                            tran.Commit();
                        }
                        catch (Exception e)
                        {
                            tran.Rollback();
                            logger.Error(e);
                            throw;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            // The count is logged only after a successful commit, because any exception above has
            // already left the method.
            logger.Info($"  Encontrados {lstFilaModel.Count} eventos agendados para ser enviado.");

            return true;
        }


        private void AlterarVersaoXml(List<EventoNaFila> lstFilaModel, IDbTransaction tran, IDbConnection conn)
        {
        }

        /// <summary>
        /// Sets every given row to ProcessamentoPendente on the objects, then issues one UPDATE per
        /// item inside the caller's transaction and connection. Nothing is committed here; the
        /// caller's commit or rollback decides the outcome.
        /// </summary>
        private void AlteraStatusEventoAgendadoParaProcessamentoPendente(List<EventoNaFila> lstFilaModel, IDbTransaction tran, IDbConnection conn)
        {
            lstFilaModel.ForEach(elem => elem.Status = StatusEventoFilaESocial.ProcessamentoPendente);
            
            string updateEvento = "UPDATE " + TableName + " set Status = @Status " + 
                                  " where Id = @Id";
            conn.Execute(updateEvento, lstFilaModel, transaction: tran);
        }

        /// <summary>
        /// Returns the queue rows of one event type, optionally narrowed by inscription type and
        /// number. Dapper buffers query results by default, so the rows are read before the
        /// connection is disposed at the end of the using block.
        /// </summary>
        public virtual IEnumerable<EventoNaFila> ObterPorTipoEventos(EnumEvento enumEvento, int tpInsc=0, string nrInsc="")
        {
            IEnumerable<EventoNaFila> listaEventos;
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();

                    StringBuilder strFiltro = new StringBuilder();
                    strFiltro.AppendLine(" SELECT * FROM " + TableName + " ");
                    // The event type is compared against the enum member's name, so NM_EVENTO must
                    // hold names such as S1000.
                    strFiltro.AppendLine(" WHERE NM_EVENTO = '" + enumEvento.ToString() + "' ");

                    // Zero means no inscription-type filter. A blank or null nrInsc likewise adds
                    // no number filter, and the unused @NrInsc parameter is then ignored by the
                    // query.
                    if (tpInsc != 0)
                    {
                        strFiltro.AppendLine("     AND TP_INSCRICAO = " + tpInsc.ToString());
                    }
                    if (!string.IsNullOrWhiteSpace(nrInsc))
                    {
                        strFiltro.AppendLine("     AND NR_INSCRICAO = @NrInsc");
                    }

                    listaEventos = conexaoExtrator.Query<EventoNaFila>(strFiltro.ToString(), 
                                                                       new
                                                                       {
                                                                           NrInsc = nrInsc
                                                                       },
                                                                       commandType: CommandType.Text);

                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);  
                throw;
            }

            return listaEventos;
        }

        /// <summary>
        /// Returns true when a live row with the given hash exists and is the newest row of its
        /// event key. Pass ID to ignore that row itself, for example when checking an event against
        /// everything else already queued. Zero or a negative ID adds no exclusion.
        /// </summary>
        public virtual bool GetExisteEventoNaFila(string HASH, long ID = 0)
        {
            try
            {
                StringBuilder strSQL = new StringBuilder();
                strSQL.AppendLine("SELECT F1.HASH");
                strSQL.AppendLine("  FROM " + TableName + " F1");
                // A null hash is treated as the empty string. Single quotes are doubled so the
                // value stays inside the SQL string literal; for example, ab'c becomes 'ab''c'.
                strSQL.AppendLine(" WHERE F1.HASH = '" + (HASH ?? string.Empty).Replace("'", "''") + "' ");
                // Rows in any of these status codes are ignored by the duplicate check.
                strSQL.AppendLine("   AND F1.Status NOT IN (4, 7, 8, 5, 9, 10) ");
                if (ID > 0) strSQL.AppendLine(" AND F1.ID <> " + ID + " ");

                // Os que estão complietos, não solicitados, não respondidos ou em execução devem ser descartados de forma a permitir o reenvio.
                strSQL.AppendLine("   AND NOT EXISTS (SELECT ID FROM " + TableName + " F2 WHERE F2.ID > F1.ID AND F2.CHAVE_EVENTO = F1.CHAVE_EVENTO) ");

                // The generic Query is called with this repository's Banco. Only the number of
                // rows returned matters, not their contents.
                var lstEventos = RepositorioGenerico<dynamic>.Query(strSQL.ToString(), Banco);
                // Both a null result and an empty result mean no matching live event, so the hash
                // may be queued again.
                if (lstEventos == null) return false;
                if (lstEventos.Count() <= 0) return false;

                return true;
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Convenience overload that reads only item.ID. Other changes on the object are not saved,
        /// and item.Status is left unchanged in memory.
        /// </summary>
        public virtual void UpdateStatus(EventoNaFila item, StatusEventoFilaESocial novoStatus)
        {
            UpdateStatus(item.ID, novoStatus);
        }

        /// <summary>
        /// Runs a single UPDATE with no transaction. An ID that matches no row changes nothing and
        /// raises no error.
        /// </summary>
        public virtual void UpdateStatus(long ID, StatusEventoFilaESocial novoStatus)
        {
                try
                {
                    using (IDbConnection conexaoExtrator = this.Banco.Connection)
                    {
                        conexaoExtrator.Open();
                        string strSqlUpdatePrioridade = " UPDATE " + TableName + "  SET Status = @Status  WHERE ID = @ID ";
                        conexaoExtrator.Execute(strSqlUpdatePrioridade, new
                        {
                            Status = novoStatus,
                            ID = ID
                        });
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex);
                    throw;
                }
        }

        /// <summary>
        /// Removes every queue row of one event type in all inscriptions, matching NM_EVENTO
        /// against the enum name as ObterPorTipoEventos does.
        /// </summary>
        public void DeleteEventosPorTipo(EnumEvento enumTipoEvento)
        {
            // Apagar todos os eventos com o tipo passado como parametro
            StringBuilder strDeleteQuery = new StringBuilder();
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();

                    strDeleteQuery.AppendLine(" DELETE FROM " + TableName + " ");
                    strDeleteQuery.AppendLine(" WHERE (NM_EVENTO = '" + enumTipoEvento.ToString() + "')");
                    conexaoExtrator.Execute(strDeleteQuery.ToString());
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Removes one row by primary key. The id is a long, so it is written into the SQL text as
        /// digits. A missing id deletes nothing and raises no error.
        /// </summary>
        public void Delete(long id)
        {
            // Apagar o evento com o id passado como parametro
            StringBuilder strDeleteQuery = new StringBuilder();
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();

                    strDeleteQuery.AppendLine(" DELETE FROM " + TableName + " ");
                    strDeleteQuery.AppendLine(" WHERE ID = " + id.ToString());
                    conexaoExtrator.Execute(strDeleteQuery.ToString());
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Removes every row whose ID_XML_EVENTO equals the given value. The value is bound as a
        /// parameter, and zero matches is not an error.
        /// </summary>
        public virtual void DeletePorIdXmlEvento(string idXmlEvento)
        {
            // Apagar os eventos com o id do XML passado como parametro
            StringBuilder strDeleteQuery = new StringBuilder();
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();

                    strDeleteQuery.AppendLine(" DELETE FROM " + TableName + " ");
                    strDeleteQuery.AppendLine(" WHERE ID_XML_EVENTO = @IdXmlEvento");
                    conexaoExtrator.Execute(strDeleteQuery.ToString(), new
                    {
                        IdXmlEvento = idXmlEvento
                    });
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Clears one inscription from the queue together with its HangFire jobs, in one
        /// transaction. Returns true on success; any failure rolls back, is logged and rethrown, so
        /// false is never returned.
        /// </summary>
        public bool ResetarFilaESocial(int tpInsc, string nrInsc)
        {
            bool resetouFila = false;

            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();
                    using (var tran = conexaoExtrator.BeginTransaction())
                    {
                        try
                        {
                            // Deletando na fila do HangFire
                            StringBuilder strSQL = new StringBuilder();
                            // The HangFire deletes must run before the queue rows are deleted,
                            // because their subqueries read HangFireJobId from those same queue
                            // rows. If the order were reversed, the subqueries would find nothing
                            // and the jobs would remain.
                            strSQL.AppendLine(" delete from HangFire.Job where Id IN ( ");
                            strSQL.AppendLine("    select HangFireJobId from " + TableName + " where TP_INSCRICAO = @TpInsc AND NR_INSCRICAO = @NrInsc  ");
                            strSQL.AppendLine(" ) ");

                            strSQL.AppendLine(" delete from HangFire.JobQueue where Id IN ( ");
                            strSQL.AppendLine("    select HangFireJobId from " + TableName + " where TP_INSCRICAO = @TpInsc AND NR_INSCRICAO = @NrInsc ");
                            strSQL.AppendLine("  ) ");

                            // Deletando na fila de eventos do GP
                            strSQL.AppendLine(" delete from " + TableName + " where TP_INSCRICAO = @TpInsc AND NR_INSCRICAO = @NrInsc ");

                            // The three statements go in one batch with one parameter set, so
                            // @TpInsc and @NrInsc filter all of them. The transaction lets a
                            // failure in any statement undo the others.
                            conexaoExtrator.Execute(strSQL.ToString(), new 
                            {
                                TpInsc = tpInsc,
                                NrInsc = nrInsc
                            }, transaction: tran);

                            tran.Commit();
                            resetouFila = true;
                        }
                        catch (Exception e)
                        {
                            tran.Rollback();
                            logger.Error(e);
                            throw;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return resetouFila;
        }


        /// <summary>
        /// Returns every queue row created from the given origin event id. The buffered Dapper
        /// result stays usable after the connection is disposed.
        /// </summary>
        public IEnumerable<EventoNaFila> ObterPorIdOrigem(long IdOrigem)
        {
            try
            {
                using (IDbConnection conexaoExtrator = Banco.Connection)
                {
                    conexaoExtrator.Open();
                    string strSelectEvento = " SELECT * FROM " + TableName + "    WHERE ID_EVENTO_ORIGEM = @IdEvtOrigem ";
                    var retorno = conexaoExtrator.Query<EventoNaFila>(strSelectEvento, new
                                                                            {
                                                                                IdEvtOrigem = IdOrigem
                                                                            }, commandType: CommandType.Text);

                    return retorno; 
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Returns null when no row has this ID, because QueryFirstOrDefault yields the default for
        /// an empty result.
        /// </summary>
        public EventoNaFila ObterPorId(long ID)
        {
            try
            {
                using (IDbConnection conexaoExtrator = Banco.Connection)
                {
                    conexaoExtrator.Open();
                    string strSelectEvento = " SELECT * FROM " + TableName + "    WHERE  ID = @IDBanco ";
                    EventoNaFila eventoFila = conexaoExtrator.QueryFirstOrDefault<EventoNaFila>(strSelectEvento, new
                                                                                                                {
                                                                                                                    IDBanco = ID
                                                                                                                });

                    return eventoFila;
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Unlike ObterPorId, QueryFirst throws InvalidOperationException when no row matches, and
        /// that exception is logged and rethrown. When several rows match, the first one returned
        /// by the database is used.
        /// </summary>
        public virtual EventoNaFila ObterPorIdXmlEvento(string idXmlEvento)
        {
            try
            {
                using (IDbConnection conexaoExtrator = Banco.Connection)
                {
                    conexaoExtrator.Open();
                    string strSelectEvento = " SELECT * FROM " + TableName + "    WHERE id_xml_evento = @IDBanco ";
                    EventoNaFila eventoFila = conexaoExtrator.QueryFirst<EventoNaFila>(strSelectEvento, new
                                                                                                                {
                                                                                                                    IDBanco = idXmlEvento
                                                                                                                });

                    return eventoFila;
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Finds the newest active inclusion or change recorded for the key, or null if there is
        /// none. "Newest" means the highest ID.
        /// </summary>
        public EventoNaFila ObterUltimoEventoValidoDaChave(ChaveEventoBase chave)
        {
            var lstTodosEventosDaChave = ObterEventoPorChave(chave);

            // Rows flagged as excluded or obsolete are dropped, as are operations other than
            // Inclusao and Alteracao. For example, IDs 3 (inclusion), 5 (exclusion) and 7 (change)
            // leave 3 and 7.
            var lstNaoExcluidos = lstTodosEventosDaChave.Where(ev => !ev.EhEventoExcluidoOuObsoleto 
                                                                     && (ev.Operacao_evento == EnumOperacaoEvento.Inclusao || ev.Operacao_evento == EnumOperacaoEvento.Alteracao));

            // Todos os eventos foram excluídos para essa chave
            if(lstNaoExcluidos.Count() > 0)
            {
                // Ordering by ID and taking the last element returns the highest ID; in the
                // example above that is 7.
                return lstNaoExcluidos.OrderBy(ev => ev.ID).ToList().OrderBy(ev => ev.ID).Last();
            }

            return null;
        }

        /// <summary>
        /// Returns the key's events whose inscription type and number both equal the key's,
        /// excluding rows already excluded, obsolete or regenerated. The result is a lazy Where, so
        /// it is evaluated each time it is enumerated.
        /// </summary>
        public IEnumerable<EventoNaFila> ObterEventoAExcluir(ChaveEventoBase chave)
        {
            return ObterEventoPorChave(chave).Where(e => e.Tp_Inscricao == chave.TpInsc && e.Nr_Inscricao == chave.NrInsc)
                                             .Where(e => !e.EhEventoExcluidoOuObsoleto && !e.EhEventoRegerado);
        }

        /// <summary>
        /// Loads every row of the key's event type across all inscriptions, then narrows them in
        /// memory. The cost therefore grows with the whole table for that type, not with the key.
        /// </summary>
        public virtual IEnumerable<EventoNaFila> ObterEventoPorChave(ChaveEventoBase chave)
        {
            // No inscription arguments are passed, so the defaults 0 and "" add no SQL filter;
            // FiltrarPorChave does the narrowing.
            var lstTodosEventosEmpresa = ObterPorTipoEventos(chave.EnumEvento);
            return FiltrarPorChave(lstTodosEventosEmpresa, chave);
        }

        /// <summary>
        /// Keeps the events of the key's type, then matches them against the key by casting each
        /// event's Chave to the key type of the event kind.
        /// </summary>
        public IEnumerable<EventoNaFila> FiltrarPorChave(IEnumerable<EventoNaFila> lstEventosFiltrar, ChaveEventoBase chaveParaFiltragem)
        {
            // Filtrando pelo tipo do evento
            lstEventosFiltrar = lstEventosFiltrar.Where(ev => ev.TipoEvento == chaveParaFiltragem.EnumEvento).ToList();
            // Filtrando pelo Tipo Inscrição e pelo Número da Inscrição
            lstEventosFiltrar = lstEventosFiltrar.Where(ev => ev.Tp_Inscricao == chaveParaFiltragem.TpInsc || ev.Nr_Inscricao == chaveParaFiltragem.NrInsc).ToList();

            IEnumerable<EventoNaFila> lstEventosParaRetorno;
            // Each case casts both the filter key and every event's Chave to the concrete key
            // class for that event type. A row whose Chave is of another class throws
            // InvalidCastException. Each case then compares that type's identifying fields
            // together with CdEmpresa.
            switch (chaveParaFiltragem.EnumEvento)
            {
                case EnumEvento.S1000:
                    ChaveS1000 chave1000 = (ChaveS1000)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where  ((ChaveS1000)c.Chave).TpInsc == chave1000.TpInsc
                                                 && ((ChaveS1000)c.Chave).NrInsc == chave1000.NrInsc
                                                 && ((ChaveS1000)c.Chave).CdEmpresa == chave1000.CdEmpresa
                                             select c ).ToList();
                    break;
                case EnumEvento.S1005:
                    ChaveS1005 chave1005 = (ChaveS1005)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS1005)c.Chave).cdCodigo == chave1005.cdCodigo
                                                && ((ChaveS1005)c.Chave).CdEmpresa == chave1005.CdEmpresa
                                                 select c ).ToList();
                    break;
                case EnumEvento.S1010:
                    ChaveS1010 chave1010 = (ChaveS1010)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS1010)c.Chave).CdVerba == chave1010.CdVerba
                                                && ((ChaveS1010)c.Chave).CdEmpresa == chave1010.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S1020:
                    ChaveS1020 chave1020 = (ChaveS1020)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS1020)c.Chave).tpGeracao == chave1020.tpGeracao
                                                && ((ChaveS1020)c.Chave).codLotacao == chave1020.codLotacao
                                                && ((ChaveS1020)c.Chave).TpInsc == chave1020.TpInsc
                                                && ((ChaveS1020)c.Chave).NrInsc == chave1020.NrInsc
                                                && ((ChaveS1020)c.Chave).CdEmpresa == chave1020.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S1070:
                    ChaveS1070 chave1070 = (ChaveS1070)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS1070)c.Chave).TpProc == chave1070.TpProc
                                                && ((ChaveS1070)c.Chave).NrProc == chave1070.NrProc
                                                && ((ChaveS1070)c.Chave).TpInsc == chave1070.TpInsc
                                                && ((ChaveS1070)c.Chave).NrInsc == chave1070.NrInsc
                                                && ((ChaveS1070)c.Chave).CdEmpresa == chave1070.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S1200:
                case EnumEvento.S1202:
                case EnumEvento.S1207:
                case EnumEvento.S1210:
                case EnumEvento.S1250:
                case EnumEvento.S1260:
                case EnumEvento.S1270:
                case EnumEvento.S1280:
                case EnumEvento.S1298:
                case EnumEvento.S1299:
                    // These event types have no key matching yet; a call with any of them fails
                    // before returning.
                    throw new NotImplementedException($"Filtragem pela chave do {chaveParaFiltragem.EnumEvento.ToString()} não implementada");
                case EnumEvento.S1300:
                    throw new NotImplementedException($"Filtragem pela chave do {chaveParaFiltragem.EnumEvento.ToString()} não implementada");
                case EnumEvento.S2200:
                    ChaveS2200 chave2000 = (ChaveS2200)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2200)c.Chave).CdMatricula == chave2000.CdMatricula
                                                && ((ChaveS2200)c.Chave).SqContrato == chave2000.SqContrato
                                                && ((ChaveS2200)c.Chave).CdEmpresa == chave2000.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2205:
                    ChaveS2205 chave2205 = (ChaveS2205)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2205)c.Chave).CdMatricula == chave2205.CdMatricula
                                                && ((ChaveS2205)c.Chave).SqContrato == chave2205.SqContrato
                                                && ((ChaveS2205)c.Chave).CdEmpresa == chave2205.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2206:
                    ChaveS2206 chave2206 = (ChaveS2206)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2206)c.Chave).CdMatricula == chave2206.CdMatricula
                                                && ((ChaveS2206)c.Chave).SqContrato == chave2206.SqContrato
                                                && ((ChaveS2206)c.Chave).CdEmpresa == chave2206.CdEmpresa
                                             select c).ToList();
                    break;
                // S2210 and S2220 fall through to S2230, so their keys must be ChaveS2230
                // instances. They are then also matched on absence start date and reason code.
                case EnumEvento.S2210:
                case EnumEvento.S2220:
                case EnumEvento.S2230:
                    ChaveS2230 chave2230 = (ChaveS2230)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2230)c.Chave).CdMatricula == chave2230.CdMatricula
                                                && ((ChaveS2230)c.Chave).SqContrato == chave2230.SqContrato
                                                && ((ChaveS2230)c.Chave).dtInicioAfastamento == chave2230.dtInicioAfastamento
                                                && ((ChaveS2230)c.Chave).CodigoMotivoAfastamento == chave2230.CodigoMotivoAfastamento
                                                && ((ChaveS2230)c.Chave).CdEmpresa == chave2230.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2231:
                    ChaveS2231 chave2231 = (ChaveS2231)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2231)c.Chave).CdMatricula == chave2231.CdMatricula
                                                && ((ChaveS2231)c.Chave).SqContrato == chave2231.SqContrato
                                                && ((ChaveS2231)c.Chave).DataInicioCedencia == chave2231.DataInicioCedencia
                                                && ((ChaveS2231)c.Chave).CdEmpresa == chave2231.CdEmpresa
                                              select c).ToList();
                    break;
                // S2240 and S2241 share the ChaveS2298 branch, so their keys must be ChaveS2298
                // instances and match on registration, contract and company.
                case EnumEvento.S2240:
                case EnumEvento.S2241:
                case EnumEvento.S2298:
                    ChaveS2298 chave2298 = (ChaveS2298)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2298)c.Chave).CdMatricula == chave2298.CdMatricula
                                                && ((ChaveS2298)c.Chave).SqContrato == chave2298.SqContrato
                                                && ((ChaveS2298)c.Chave).CdEmpresa == chave2298.CdEmpresa
                                             select c).ToList();
                    break;
                // For S2299, and likewise S2399 below, the match also requires equal inscription
                // type and number and the same layout version. Rows written under another layout
                // version therefore do not match the key.
                case EnumEvento.S2299:
                    ChaveS2299 chave2299 = (ChaveS2299)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2299)c.Chave).CdMatricula == chave2299.CdMatricula
                                                && ((ChaveS2299)c.Chave).NrInsc == chave2299.NrInsc
                                                && ((ChaveS2299)c.Chave).SqContrato == chave2299.SqContrato
                                                && ((ChaveS2299)c.Chave).TpInsc == chave2299.TpInsc
                                                && ((ChaveS2299)c.Chave).CdEmpresa == chave2299.CdEmpresa
                                                && ((ChaveS2299)c.Chave).VersaoLayout == chave2299.VersaoLayout
                                             select c).ToList();
                    break;
                case EnumEvento.S2300:
                    ChaveS2300 chave2300 = (ChaveS2300)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2300)c.Chave).CdMatricula == chave2300.CdMatricula
                                                && ((ChaveS2300)c.Chave).SqContrato == chave2300.SqContrato
                                                && ((ChaveS2300)c.Chave).CdEmpresa == chave2300.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2399:
                    ChaveS2399 chave2399 = (ChaveS2399)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                              where ((ChaveS2399)c.Chave).CdMatricula == chave2399.CdMatricula
                                                 && ((ChaveS2399)c.Chave).NrInsc == chave2399.NrInsc
                                                 && ((ChaveS2399)c.Chave).SqContrato == chave2399.SqContrato
                                                 && ((ChaveS2399)c.Chave).TpInsc == chave2399.TpInsc
                                                 && ((ChaveS2399)c.Chave).CdEmpresa == chave2399.CdEmpresa
                                                 && ((ChaveS2399)c.Chave).VersaoLayout == chave2399.VersaoLayout
                                              select c).ToList();
                    break;
                case EnumEvento.S2400:
                    ChaveS2400 chave2400 = (ChaveS2400)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2400)c.Chave).CdMatricula == chave2400.CdMatricula
                                                && ((ChaveS2400)c.Chave).SqContrato == chave2400.SqContrato
                                                && ((ChaveS2400)c.Chave).CdEmpresa == chave2400.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2405:
                    ChaveS2405 chave2405 = (ChaveS2405)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2405)c.Chave).CdMatricula == chave2405.CdMatricula
                                                && ((ChaveS2405)c.Chave).SqContrato == chave2405.SqContrato
                                                && ((ChaveS2405)c.Chave).CdEmpresa == chave2405.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S3000:
                    ChaveS3000 chave3000 = (ChaveS3000)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS3000)c.Chave).tpEvento == chave3000.tpEvento
                                                && ((ChaveS3000)c.Chave).nrRecEvt == chave3000.nrRecEvt
                                                && ((ChaveS3000)c.Chave).CdEmpresa == chave3000.CdEmpresa
                                             select c).ToList();
                    break;
                case EnumEvento.S2306:
                    ChaveS2306 chave2306 = (ChaveS2306)chaveParaFiltragem;
                    lstEventosParaRetorno = (from c in lstEventosFiltrar
                                             where ((ChaveS2306)c.Chave).CdMatricula == chave2306.CdMatricula
                                                && ((ChaveS2306)c.Chave).SqContrato == chave2306.SqContrato
                                                && ((ChaveS2306)c.Chave).CdEmpresa == chave2306.CdEmpresa
                                             select c).ToList();
                    break;
                // Any event type without a case here throws, so a new EnumEvento member needs its
                // own case before keys of that type can be searched.
                default:
                    throw new NotImplementedException($"Filtragem pela chave do {chaveParaFiltragem.EnumEvento.ToString()} não implementada");
            }

            return lstEventosParaRetorno;
        }

        /// <summary>
        /// Counts every row in the queue. The arguments 0 and "" add no filters in the overload
        /// below.
        /// </summary>
        public int QuantidadeRegistroNaFila()
        {
            return QuantidadeRegistroNaFila(0, "");
        }

        /// <summary>
        /// Counts queue rows, optionally narrowed by inscription. Only a positive tpInsc adds a
        /// type filter, so zero or negative values count all types.
        /// </summary>
        public int QuantidadeRegistroNaFila(int tpInsc, string nrInsc)
        {
            try
            {
                using (IDbConnection conexaoExtrator = Banco.Connection)
                {
                    conexaoExtrator.Open();
                    StringBuilder strSQL = new StringBuilder();
                    strSQL.AppendLine(" SELECT COUNT(*) FROM " + TableName + " ");
                    // The always-true condition lets each optional filter below begin with AND,
                    // whichever of them is present.
                    strSQL.AppendLine(" WHERE 1=1 ");

                    if (tpInsc > 0)
                    {
                        strSQL.AppendLine(" AND TP_INSCRICAO = " + tpInsc.ToString());
                    }
                    if (!string.IsNullOrWhiteSpace(nrInsc))
                    {
                        strSQL.AppendLine(" AND NR_INSCRICAO = @NrInsc");
                    }

                    // @NrInsc is always bound. When the number filter was not added, the query
                    // ignores it.
                    int qtdEventos = conexaoExtrator.ExecuteScalar<int>(strSQL.ToString(), new
                    {
                        NrInsc = nrInsc
                    });

                    return qtdEventos;
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }

        /// <summary>
        /// Esse método exclui os eventos do tipo S1005 que necessitam
        /// de produção restrita.
        /// Isso por que para o correto funcionamento delas é necessário
        /// que as estruturas organizacionais as quais pertencem estão grupadas
        /// e pra agrupar é resonsabilidade da servidorApp.
        /// </summary>
        /// <returns></returns>
        public bool ExcluirEventoProducaoRestritaS1005Agrupados(int tpInsc, string nrInsc)
        {
            // Stays false only if an exception escapes, and every exception here is rethrown, so a
            // completed call always returns true.
            bool resetouFila = false;

            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();
                    using (var tran = conexaoExtrator.BeginTransaction())
                    {
                        try
                        {
                            StringBuilder strSQL = new StringBuilder();

                            // Deletando na fila de eventos do GP
                            strSQL.AppendLine(" DELETE FROM " + TableName + " WHERE TP_INSCRICAO = @TpInsc AND NR_INSCRICAO = @NrInsc AND NM_EVENTO = 'S1005'");

                            // The S1005 name is fixed in the SQL. Only rows of that type for the
                            // given inscription are removed, and zero matches still commits and
                            // returns true.
                            conexaoExtrator.Execute(strSQL.ToString(), new
                            {
                                TpInsc = tpInsc,
                                NrInsc = nrInsc
                            }, transaction: tran);

                            tran.Commit();
                            resetouFila = true;
                        }
                        catch (Exception e)
                        {
                            tran.Rollback();
                            logger.Error(e);
                            throw;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return resetouFila;
        }

        /// <summary>
        /// Reads the rows with status code 2 under updlock/readpast, so rows locked by other
        /// transactions are skipped. Nothing is updated here; the rows are only returned.
        /// </summary>
        public List<EventoNaFila> ObterEventosProcessados()
        {
            List<EventoNaFila> listaEventosMarcados;
            try
            {
                using (IDbConnection conexaoExtrator = this.Banco.Connection)
                {
                    conexaoExtrator.Open();
                    using (var tran = conexaoExtrator.BeginTransaction())
                    {
                        try
                        {
                            // UPDATLOCK.READPAST -> Não enxerga nada que esteja bloqueado
                            string strSelectEvento = " SELECT * FROM " + TableName + " WITH (updlock, readpast)" +
                                                     "    WHERE Status = 2  " ;
                            // No parameters are needed, because the status value is written
                            // directly into the SQL text.
                            listaEventosMarcados = conexaoExtrator.Query<EventoNaFila>(strSelectEvento,
                                                                                       null,
                                                                                       transaction: tran,
                                                                                       commandType: CommandType.Text)
                                                                                  .ToList();
                        }
                        catch (Exception e)
                        {
                            tran.Rollback();
                            logger.Error(e);
                            throw;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }

            return listaEventosMarcados;
        }

        /// <summary>
        /// Inserts one diagnostic row into LOG_ERROS_CERTIFICADO with a fixed description, the
        /// current local time and a fixed interval of 300. Each call adds a new row; nothing is
        /// updated or deduplicated.
        /// </summary>
        public virtual void RegistraErroCertificado()
        {
            try
            {
                using (IDbConnection conexaoExtrator = Banco.Connection)
                {
                    conexaoExtrator.Open();

                    string strSQL = " INSERT INTO LOG_ERROS_CERTIFICADO (DsLogErro, DtExtracao, IntervaloDeExecucao) " + 
                                    " VALUES(@DsLogErro, @DtExtracao, @IntervaloDeExecucao) ";
                    conexaoExtrator.Execute(strSQL, new
                                                    {
                                                        DsLogErro        = "DIAG_ERRO_CERTIFICADO",
                                                        DtExtracao       = DateTime.Now,
                                                        IntervaloDeExecucao = 300,
                                                    });
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw;
            }
        }
    }
}
