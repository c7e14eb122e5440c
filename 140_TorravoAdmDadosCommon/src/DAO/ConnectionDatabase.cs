/*
 * Wraps one SQL Server connection, built from a ConfigConnection, together with at most one
 * transaction. The connection opens lazily: Find, ExecuteScalar, Execute and BeginTransaction each
 * call Validate, which opens it when it is absent or closed. After BeginTransaction, every new
 * command is enlisted in the current transaction. Commit and Rollback immediately begin a
 * replacement transaction, so the connection stays transactional until Close. Close rolls back any
 * uncommitted work, then disposes the transaction and the connection.
 */
using System;

using System.Data.SqlClient;
using System.Data.Common;

using Torravo.AdmDados.Common.Domain;

namespace Torravo.AdmDados.Common.DAO
{
    public class ConnectionDatabase : IDisposable
    {
        private ConnectionDatabase()
        {
        }

        public ConnectionDatabase(ConfigConnection config)
        {
            this.ConfigConnection = config;
        }

        public ConfigConnection ConfigConnection { get; set; }
        private SqlConnection _connection;
        private SqlTransaction _transaction;

        /// <summary>
        /// Requires Database, Host, User and Password to be non-empty and throws a plain Exception
        /// otherwise; the string uses SQL login credentials.
        /// </summary>
        public void Open()
        {
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            if (string.IsNullOrEmpty(ConfigConnection.Database))
                throw new Exception("Database não foi informado.");
            if (string.IsNullOrEmpty(ConfigConnection.Host))
                throw new Exception("Host não foi informado.");
            if (string.IsNullOrEmpty(ConfigConnection.User))
                throw new Exception("Usuário não foi informado.");
            if (string.IsNullOrEmpty(ConfigConnection.Password))
                throw new Exception("Senha não foi informada.");

            builder.InitialCatalog = ConfigConnection.Database;

            if (ConfigConnection.NamedPipeConnection)
            {
                if (ConfigConnection.Instance != "")
                {
                    // Named-pipe form. For example, Host srv with Instance inst gives
                    // \\srv\pipe\MSSQL$inst\sql\query, and an empty Instance gives
                    // \\srv\pipe\sql\query.
                    builder.DataSource = "\\\\" + ConfigConnection.Host + "\\pipe\\MSSQL$" + ConfigConnection.Instance + "\\sql\\query";
                }
                else
                {
                    builder.DataSource = "\\\\" + ConfigConnection.Host + "\\pipe\\sql\\query";
                }
            }
            else
            {
                // TCP form: Host, then \Instance when Instance is set, then ,Port when Port is
                // positive. For example, Host srv, Instance inst and Port 1433 give srv\inst,1433;
                // Port 0 leaves the port off.
                builder.DataSource = ConfigConnection.Host;
                if (ConfigConnection.Instance != "")
                {
                    builder.DataSource += "\\" + ConfigConnection.Instance;
                }

                if (ConfigConnection.Port > 0)
                {
                    builder.DataSource += "," + ConfigConnection.Port;
                }
            }

            builder.UserID = ConfigConnection.User;
            builder.Password = ConfigConnection.Password;

            // Multiple Active Result Sets lets several SqlDataReaders stay open on this connection
            // at once, as happens when Find is called while an earlier reader is still open.
            builder.MultipleActiveResultSets = true;

            _connection = new SqlConnection(builder.ConnectionString);
            _connection.Open();
        }

        /// <summary>
        /// Calling this again while a transaction exists does nothing, so transactions never nest.
        /// </summary>
        public void BeginTransaction()
        {
            Validate();
            if (_transaction == null)
            {
                _transaction = _connection.BeginTransaction();
            }
        }

        /// <summary>
        /// Does nothing unless a transaction exists and is still bound to a connection;
        /// SqlTransaction.Connection becomes null once the transaction completes. A new transaction
        /// starts right after the commit.
        /// </summary>
        public void Commit()
        {
            if (_connection != null && _transaction != null && _transaction.Connection != null)
            {
                _transaction.Commit();
                _transaction = _connection.BeginTransaction();
            }
        }

        public void Rollback()
        {
            if (_connection != null && _transaction != null && _transaction.Connection != null)
            {
                _transaction.Rollback();
                _transaction = _connection.BeginTransaction();
            }
        }

        /// <summary>
        /// Rolls back to a savepoint created by SavePoint. Unlike the parameterless Rollback, this
        /// keeps using the current transaction and begins no new one.
        /// </summary>
        public void Rollback(string SavePointName)
        {
            if (_connection != null && _transaction != null && _transaction.Connection != null)
            {
                _transaction.Rollback(SavePointName);
            }
        }

        public void Close()
        {
            if (_connection != null)
            {
                // Discards uncommitted work first. Because Rollback also begins a new transaction,
                // that transaction is disposed just below, before the connection closes. A second
                // Close does nothing, since _connection is then null.
                Rollback();

                if (_transaction != null)
                {
                    _transaction.Dispose();
                }
                _transaction = null;

                _connection.Close();
                _connection.Dispose();
                _connection = null;
            }
        }

        /// <summary>
        /// Opens the connection when it has never been opened, has been nulled by Close, or is in
        /// the Closed state.
        /// </summary>
        private void Validate()
        {
            if (_connection == null || _connection.State == System.Data.ConnectionState.Closed)
            {
                Open();
            }
        }

        /// <summary>
        /// The command is disposed, but the returned reader stays usable; closing the reader is
        /// left to the caller.
        /// </summary>
        public SqlDataReader Find(string comandoSql)
        {
            Validate();
            var execCmd = CreateSQLCommand(comandoSql);
            var reader = execCmd.ExecuteReader();
            execCmd.Dispose();

            return reader;
        }

        /// <summary>
        /// Closes its own reader, so only the yes/no answer leaves this method.
        /// </summary>
        public bool HasRows(string comandoSql)
        {
            SqlDataReader reader = Find(comandoSql);
            bool has = reader.HasRows;
            reader.Close();

            return has;
        }

        /// <summary>
        /// Enlists the command in the pending transaction when one exists, which SqlClient requires
        /// once a connection holds a local transaction. The timeout comes from
        /// ConfigConnection.CommandTimeout, in seconds.
        /// </summary>
        private SqlCommand CreateSQLCommand(string commandSql)
        {
            if (_transaction != null)
            {
                return new SqlCommand(commandSql, _connection, _transaction) { CommandTimeout = ConfigConnection.CommandTimeout };
            }
            else
            {
                return new SqlCommand(commandSql, _connection) { CommandTimeout = ConfigConnection.CommandTimeout };
            }
        }


        public object ExecuteScalar(string comandoSql)
        {
            Validate();
            var execCmd = CreateSQLCommand(comandoSql);
            var obj = execCmd.ExecuteScalar();
            execCmd.Dispose();
            return obj;
        }

        public void Execute(string comandoSql)
        {
            Validate();
            var execCmd = CreateSQLCommand(comandoSql);
            execCmd.ExecuteNonQuery();
            execCmd.Dispose();
        }

        public void SavePoint(string savePointName)
        {
            if (_connection != null && _transaction != null && _transaction.Connection != null)
            {
                _transaction.Save(savePointName);
            }
        }

        private DbParameter CreateDbParameter(string parameterName, object value)
        {
            return new SqlParameter(parameterName, value);
        }


        /// <summary>
        /// Only calls Close, so a later Find or Execute on the same object reopens the connection
        /// through Validate.
        /// </summary>
        public void Dispose()
        {
            Close();
        }
    }
}
