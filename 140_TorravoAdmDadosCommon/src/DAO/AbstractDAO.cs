/*
 * Serves as the base class for SQL Server data-access objects. It keeps a list of connection
 * settings and a cache of ConnectionDatabase objects matched by config Id, and it runs queries
 * either on the default Connection or on a cached connection chosen by id. Every reader returned
 * by Find is recorded, so Dispose can close it later; Dispose then closes every cached connection
 * whose Id differs from the default Connection's. ListConfigConnection must be assigned before any
 * lookup by id. Connection must be set before any default-connection call, and before Dispose
 * whenever the cache is not empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;

using Torravo.AdmDados.Common.Domain;

namespace Torravo.AdmDados.Common.DAO
{
    public delegate void EventAddList(SettingsProcess SettingsProcess);

    public abstract class AbstractDAO<M> : IAbstractDAO<M>
    {
        protected AbstractDAO()
        {
            this.ListConnection = new List<ConnectionDatabase>();
        }

        public abstract List<M> Open(object parameters = null);

        public List<ConfigConnection> ListConfigConnection { get; set; }
        public List<ConnectionDatabase> ListConnection { get; set; }

        public event EventAddList AddingList;
        public ConnectionDatabase Connection { get; set; }

        /// <summary>
        /// Looks first in ListConnection for a connection whose config Id matches. Failing that, it
        /// builds one from the first matching ListConfigConnection entry and caches it, so later
        /// calls reuse the same object. Returns null when no config matches. Matching uses string
        /// Equals, so it is case-sensitive, and nothing is opened here.
        /// </summary>
        protected ConnectionDatabase GetConnection(string id)
        {
            var lstConnection = ListConnection.Where(w => w.ConfigConnection.Id.Equals(id));
            if (lstConnection != null && lstConnection.Count() > 0)
            {
                return lstConnection.First();
            }

            var lstConnectionConfig = ListConfigConnection.Where(w => w.Id.Equals(id));
            if (lstConnectionConfig != null && lstConnectionConfig.Count() > 0)
            {
                ConnectionDatabase newConnection = new ConnectionDatabase(lstConnectionConfig.First());
                ListConnection.Add(newConnection);
                return newConnection;
            }

            return null;
        }

        protected ConfigConnection GetConfig(string id)
        {
            var lstConnectionConfig = ListConfigConnection.Where(w => w.Id.Equals(id));
            if (lstConnectionConfig != null && lstConnectionConfig.Count() > 0)
            {
                return lstConnectionConfig.First();
            }

            return null;
        }

        protected string GetDatabaseName(string id)
        {
            var lstConnectionConfig = ListConfigConnection.Where(w => w.Id.Equals(id));
            if (lstConnectionConfig != null && lstConnectionConfig.Count() > 0)
            {
                return lstConnectionConfig.First().Database;
            }

            return null;
        }

        /// <summary>
        /// Every reader handed out by either Find overload, kept so Dispose can close any that are
        /// still open.
        /// </summary>
        private readonly List<SqlDataReader> _readers = new List<SqlDataReader>();

        protected SqlDataReader Find(string comandoSql, string idConnection)
        {
            // If idConnection matches no config, GetConnection returns null and this line throws
            // NullReferenceException.
            var reader = GetConnection(idConnection).Find(comandoSql);
            _readers.Add(reader);

            return reader;
        }

        protected SqlDataReader Find(string comandoSql)
        {
            var reader = this.Connection.Find(comandoSql);
            _readers.Add(reader);

            return reader;
        }

        /// <summary>
        /// Converts the first column of the first row to T. For example, a bigint result of 5
        /// requested as int becomes 5 through Convert.ChangeType. A null result gives default(T),
        /// such as 0 for int.
        /// </summary>
        protected T FindScalar<T>(string comandoSql)
        {
            var obj = Connection.ExecuteScalar(comandoSql);
            if (obj != null)
            {
                return (T)Convert.ChangeType(obj, typeof(T));
            }
            else
            {
                return default(T);
            }
        }

        protected T FindScalar<T>(string comandoSql, string idConnection)
        {
            var obj = GetConnection(idConnection).ExecuteScalar(comandoSql);
            if (obj != null)
            {
                return (T)Convert.ChangeType(obj, typeof(T));
            }
            else
            {
                return default(T);
            }
        }

        /// <summary>
        /// Closes readers before connections, so no open reader is left on a closed connection.
        /// </summary>
        public void Dispose()
        {
            foreach (SqlDataReader reader in _readers)
            {
                if (!reader.IsClosed)
                {
                    reader.Close();
                }
            }

            // Any cached connection with the same config Id as the default Connection is skipped
            // and stays open.
            foreach (ConnectionDatabase cnx in ListConnection)
            {
                if (cnx.ConfigConnection.Id != Connection.ConfigConnection.Id)
                {
                    cnx.Close();
                }
            }
        }

        /// <summary>
        /// Raises AddingList only when a handler is attached; with no handler the call does
        /// nothing.
        /// </summary>
        protected void AddItemList(Domain.SettingsProcess settingsProcessDao)
        {
            if (AddingList != null)
            {
                AddingList(settingsProcessDao);
            }
        }
    }
}
