// Stand-in for the dbup-sqlserver package (not usable here: it needs Microsoft.Data.SqlClient's
// Windows network layer). The members the extractor's versioner calls, over dbup-core and
// System.Data.SqlClient: the database is created when missing, scripts run in one transaction
// per script, and each script run is recorded in the table SchemaVersions.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using DbUp;
using DbUp.Builder;
using DbUp.Engine.Output;
using DbUp.Engine.Transactions;
using DbUp.SqlServer;
using DbUp.Support;

public static class SqlServerExtensions
{
    public static UpgradeEngineBuilder SqlDatabase(this SupportedDatabases supported, string connectionString, string schema = null)
    {
        var builder = new UpgradeEngineBuilder();
        builder.Configure(c => c.ConnectionManager = new SqlConnectionManager(connectionString));
        builder.Configure(c => c.ScriptExecutor = new SqlScriptExecutor(() => c.ConnectionManager, () => c.Log, schema, () => c.VariablesEnabled, c.ScriptPreprocessors, () => c.Journal));
        builder.Configure(c => c.Journal = new SqlTableJournal(() => c.ConnectionManager, () => c.Log, schema, "SchemaVersions"));
        builder.Configure(c => c.ConnectionManager.TransactionMode = TransactionMode.TransactionPerScript);
        return builder;
    }

    /// <summary>
    /// Creates the database named in the connection string when it does not exist (SQL Server
    /// refuses the login to a missing database with error 4060).
    /// </summary>
    public static void SqlDatabase(this SupportedDatabasesForEnsureDatabase supported, string connectionString)
    {
        var log = new ConsoleUpgradeLog();
        try
        {
            using (var conexao = new SqlConnection(connectionString))
                conexao.Open();
            return;
        }
        catch (SqlException e) when (e.Number == 4060)
        {
        }
        var banco = new SqlConnectionStringBuilder(connectionString);
        var nome = banco.InitialCatalog;
        banco.InitialCatalog = "master";
        using (var conexao = new SqlConnection(banco.ConnectionString))
        {
            conexao.Open();
            using (var comando = conexao.CreateCommand())
            {
                comando.CommandText = "CREATE DATABASE " + new SqlServerObjectParser().QuoteIdentifier(nome);
                comando.ExecuteNonQuery();
            }
        }
        log.LogInformation("Created database {0}", nome);
    }
}

namespace DbUp.SqlServer
{
    public class SqlConnectionManager : DatabaseConnectionManager
    {
        public SqlConnectionManager(string connectionString)
            : base(new DelegateConnectionFactory((log, dbManager) => new SqlConnection(connectionString)))
        {
        }

        public override IEnumerable<string> SplitScriptIntoCommands(string scriptContents)
        {
            return new SqlCommandSplitter().SplitScriptIntoCommands(scriptContents);
        }
    }

    public class SqlServerObjectParser : SqlObjectParser
    {
        public SqlServerObjectParser() : base("[", "]")
        {
        }
    }

    public class SqlScriptExecutor : ScriptExecutor
    {
        public SqlScriptExecutor(Func<IConnectionManager> connectionManagerFactory, Func<IUpgradeLog> log, string schema, Func<bool> variablesEnabled,
            IEnumerable<DbUp.Engine.IScriptPreprocessor> scriptPreprocessors, Func<DbUp.Engine.IJournal> journalFactory)
            : base(connectionManagerFactory, new SqlServerObjectParser(), log, schema, variablesEnabled, scriptPreprocessors, journalFactory)
        {
        }

        protected override string GetVerifySchemaSql(string schema)
        {
            return string.Format("IF NOT EXISTS (SELECT * FROM sys.schemas WHERE name = N'{0}') EXEC('CREATE SCHEMA [{0}]')", schema.Replace("'", "''"));
        }

        protected override void ExecuteCommandsWithinExceptionHandler(int index, DbUp.Engine.SqlScript script, Action executeCallback)
        {
            try
            {
                executeCallback();
            }
            catch (SqlException e)
            {
                Log().LogError("SQL exception has occurred in script: '{0}'", script.Name);
                Log().LogError("Script block number: {0}; Error code {1}; Number {2}; Message: {3}", index, e.ErrorCode, e.Number, e.Message);
                throw;
            }
        }
    }

    public class SqlTableJournal : TableJournal
    {
        public SqlTableJournal(Func<IConnectionManager> connectionManager, Func<IUpgradeLog> logger, string schema, string table)
            : base(connectionManager, logger, new SqlServerObjectParser(), schema, table)
        {
        }

        protected override string GetInsertJournalEntrySql(string scriptName, string applied)
        {
            return $"insert into {FqSchemaTableName} (ScriptName, Applied) values ({scriptName}, {applied})";
        }

        protected override string GetJournalEntriesSql()
        {
            return $"select [ScriptName] from {FqSchemaTableName} order by [ScriptName]";
        }

        protected override string CreateSchemaTableSql(string quotedPrimaryKeyName)
        {
            return $"create table {FqSchemaTableName} ([Id] int identity(1,1) not null constraint {quotedPrimaryKeyName} primary key, [ScriptName] nvarchar(255) not null, [Applied] datetime not null)";
        }

        /// <summary>
        /// The journal table exists when it can be read (error 208: invalid object name).
        /// </summary>
        protected override bool DoesTableExist(Func<System.Data.IDbCommand> dbCommandFactory)
        {
            using (var comando = dbCommandFactory())
            {
                comando.CommandText = $"select count(*) from {FqSchemaTableName}";
                try
                {
                    comando.ExecuteScalar();
                    return true;
                }
                catch (SqlException e) when (e.Number == 208)
                {
                    return false;
                }
            }
        }
    }
}
