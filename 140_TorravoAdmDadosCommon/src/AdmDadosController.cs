/*
 * Keeps one lazily created controller with static connection settings, and uses it to prepare a
 * SQL Server database and hand out DAOs. Load registers the Versao DAO and runs the beforeLoad
 * callback, which must set ConfigConnection, DatabaseName, AssemblyAdmDados, Schemas and Versoes.
 * It then opens the shared connection and runs ValidadeDatabase. That creates the database if
 * absent, then, in one transaction, creates missing schemas and the APP_VERSAO table and runs each
 * embedded SQL script not yet recorded there. GetDAO and GetRepositoryDAO read the shared
 * connection, so they need Load to have run first; UnLoad closes that connection and clears the
 * Ioc registrations.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using Microsoft.Win32;
using Torravo.AdmDados.Common.DAO;
using Torravo.AdmDados.Common.Domain;

namespace Torravo.AdmDados.Common
{
    public class AdmDadosController
    {
        /// <summary>
        /// Created on the first read of Instance and reused after that.
        /// </summary>
        private static AdmDadosController s_instance;
        private static ConfigConnection s_configConnection;
        /// <summary>
        /// Shared by every caller and passed by reference to each DAO handed out, so later
        /// additions are visible to DAOs obtained earlier.
        /// </summary>
        private static readonly List<ConfigConnection> s_listConnections = new List<ConfigConnection>();
        private static ConnectionDatabase s_connectionDatabase;

        #region Construtores
        /// <summary>
        /// Construtor da classe.
        /// </summary>
        private AdmDadosController()
        {
            Schemas = new List<string>();
            Versoes = new HashSet<string>();
        }

        private static AdmDadosController Instance
        {
            get
            {
                if (s_instance == null)
                {
                    s_instance = new AdmDadosController();
                }
                return s_instance;
            }
        }

        #endregion

        #region Propriedades
        public string DatabaseName { get; set; }
        public Assembly AssemblyAdmDados { get; set; }
        public List<string> Schemas { get; set; }
        /// <summary>
        /// Each entry names one script; its 1-based position in the set's enumeration becomes its
        /// version code, and the set drops duplicate names.
        /// </summary>
        public HashSet<string> Versoes { get; set; }

        #endregion

        /// <summary>
        /// Maps IAbstractDAO&lt;M&gt; to the DAO type in Ioc so that GetDAO and GetRepositoryDAO
        /// can resolve it later.
        /// </summary>
        public void Register<M, DAO>()
        {
            Ioc.Register<IAbstractDAO<M>, DAO>();
        }

        /// <summary>
        /// beforeLoad is invoked without a null check, so it is required, and it must set
        /// ConfigConnection before the shared connection is built from it; afterLoad is optional
        /// and runs only after validation succeeds.
        /// </summary>
        public static void Load(EventAdmDadosController beforeLoad, EventAdmDadosController afterLoad = null)
        {
            Instance.Register<Versao, VersaoRepositoryDAO>();

            beforeLoad(Instance);
            
            s_connectionDatabase = new ConnectionDatabase(s_configConnection);

            Instance.ValidadeDatabase();

            if (afterLoad != null)
            {
                afterLoad(Instance);
            }
        }

        /// <summary>
        /// Reads s_connectionDatabase directly, so calling this before Load throws a
        /// NullReferenceException.
        /// </summary>
        public static void UnLoad()
        {
            s_connectionDatabase.Close();
            Torravo.AdmDados.Common.Domain.Ioc.Clear();
        }

        /// <summary>
        /// Connects to master with the same host, instance and credentials and looks the database
        /// up in sys.databases. With dropDatabase it drops the database and returns without
        /// recreating it; otherwise it creates the database only when no row is found. Load never
        /// passes dropDatabase.
        /// </summary>
        private void ValidateDatabase(ConfigConnection config, bool dropDatabase = false)
        {
            var configMaster = new ConfigConnection
            {
                Host = config.Host,
                Instance = config.Instance,
                Database = "master",
                User = config.User,
                Password = config.Password
            };

            using (var connectionDatabase = new ConnectionDatabase(configMaster))
            {
                using (var reader = connectionDatabase.Find(
                    "select * from sys.databases where UPPER([name])='" + QuoteLiteral(DatabaseName) + "'")
                    )
                {

                    if (dropDatabase)
                    {
                        connectionDatabase.Execute("DROP DATABASE " + QuoteIdentifier(DatabaseName));
                        return;
                    }

                    if (!reader.HasRows)
                    {
                        connectionDatabase.Execute("CREATE DATABASE " + QuoteIdentifier(DatabaseName));
                    }
                }
            }
        }

        /// <summary>
        /// Runs on the shared connection inside the transaction opened by ValidadeDatabase, so a
        /// created schema is rolled back if a later step fails.
        /// </summary>
        private void ValidadeSchemas()
        {
            foreach (string schema in Schemas)
            {
                using (
                    var reader = s_connectionDatabase.Find(
                        "select * from sys.schemas where UPPER([name])='" + QuoteLiteral(schema) + "'")
                    )
                {
                    if (!reader.HasRows)
                    {
                        s_connectionDatabase.Execute("CREATE SCHEMA " + QuoteIdentifier(schema) + " authorization dbo ");
                    }
                }
            }
        }

        /// <summary>
        /// APP_VERSAO keeps one row per applied script, and its unique indexes stop the same
        /// version code or file name from being recorded twice.
        /// </summary>
        private void ValidateTableVersion(ConfigConnection config, int sequenciaVersao)
        {
            using (
                var reader = s_connectionDatabase.Find(
                    "select * from sys.tables where UPPER([name])='APP_VERSAO'")
                )
            {

                if (!reader.HasRows)
                {
                    const string SQL = @"CREATE TABLE [dbo].[APP_VERSAO] (
                                                            PKID SMALLINT IDENTITY(1,1)  NOT NULL,
                                                            CD_VERSAO_DATABASE SMALLINT NOT NULL, 
                                                            DT_ATUALIZACAO_VERSAO DATETIME NOT NULL DEFAULT GETDATE(),
                                                            ID_VERSAO_BIBLIOTECA VARCHAR(50) NOT NULL,
                                                            NM_ARQUIVO_SQL VARCHAR(50) NOT NULL,
                                                            PRIMARY KEY (PKID)
                                                          )
                                                          CREATE UNIQUE INDEX [IDX_CD_VERSAO_DATABASE] ON [dbo].[APP_VERSAO]([CD_VERSAO_DATABASE])
                                                          CREATE UNIQUE INDEX [IDX_NM_ARQUIVO_SQL] ON [dbo].[APP_VERSAO]([NM_ARQUIVO_SQL])";

                    s_connectionDatabase.Execute(SQL);
                }
            }
        }

        /// <summary>
        /// The database check uses its own connection to master before the transaction starts, so a
        /// created database stays even on rollback; everything after that commits or rolls back
        /// together.
        /// </summary>
        private void ValidadeDatabase()
        {

            ValidateDatabase(s_configConnection);

            s_connectionDatabase.BeginTransaction();
            try
            {
                ValidadeSchemas();

                // A script matches when its resource name contains ".SQL.<versao>.SQL", compared
                // upper-case; for example, versao "v001" matches a resource named
                // "App.SQL.v001.sql".
                var listaNomeArquivosEmbedded = AssemblyAdmDados.GetManifestResourceNames();

                // For Versoes {"a", "b"}, "a" gets sequence 1 and "b" sequence 2; those numbers
                // are stored as CodigoVersao.
                for (int i = 1; i <= Versoes.Count; i++)
                {
                    var versao = Versoes.ToList()[i - 1];

                    // Repeated on every iteration, but the table is created only on the first pass
                    // where it is missing.
                    ValidateTableVersion(s_configConnection, i);
                    
                    var listArquivosScript =
                        listaNomeArquivosEmbedded.Where(
                            l => l.ToString().ToUpper().Contains(".SQL." + versao.ToUpper() + ".SQL"));
                    
                    // A missing script aborts the whole run, and the outer catch rolls back
                    // scripts already applied in this call.
                    if (listArquivosScript.Count() == 0)
                    {
                        throw new Exception(@"Arquivo para atualização de banco de dados não encontrado. " +
                                            @"Verifique se o mesmo existe, se está na pasta ""SQL"" e se está " +
                                            @"classificado como ""Embedded Resource"". (" + versao + ")");
                    }

                    IAbstractRespositoryDAO<Versao> versaoDAO = GetRepositoryDAO<Versao>();
                    
                    // A null result from Find is taken to mean that this file and sequence pair
                    // has not been applied yet.
                    if (versaoDAO.Find(new Versao { FileNameSQL = versao, CodigoVersao = i }) == null)
                    {
                        // When several resources match, only the first is run.
                        using (StreamReader reader = new StreamReader(AssemblyAdmDados.GetManifestResourceStream(listArquivosScript.First())))
                        {
                            string scriptSQL = reader.ReadToEnd();
                            try
                            {
                                s_connectionDatabase.Execute(scriptSQL);
                            }
                            catch (Exception ex)
                            {
                                throw new Exception("Não foi possível executar o script da Versão: " +
                                                    AssemblyAdmDados.GetName().Version.ToString() + " - Sequência: " +
                                                    i + ".", ex);
                            }

                            // Recorded inside the same transaction as the script, so a rollback
                            // removes the record together with the script's changes.
                            versaoDAO.Post(new Versao
                            {
                                FileNameSQL = versao, 
                                CodigoVersao = i,
                                VersaoBiblioteca = AssemblyAdmDados.GetName().Version.ToString()
                            });
                        }
                    }
                }

                s_connectionDatabase.Commit();
            }
            catch (Exception exception)
            {
                s_connectionDatabase.Rollback();
                // Wraps any failure after the rollback, keeping the original exception as the
                // inner one.
                throw new Exception("Consistencia validar a base de dados.", exception);
            }
        }

        /// <summary>
        /// Instance property backed by a static field, so the value is shared by all callers.
        /// </summary>
        public ConfigConnection ConfigConnection
        {
            get { return s_configConnection; }
            set
            {
                s_configConnection = value;
            }
        }

        public static List<ConfigConnection> ListConnections
        {
            get { return s_listConnections; }
        }

        public ConnectionDatabase ConnectionDatabase
        {
            get { return s_connectionDatabase; }
        }
        
        public void AddConfigConnection(ConfigConnection config)
        {
            ListConnections.Add(config);
        }

        /// <summary>
        /// Each call takes the instance from Ioc and attaches the current shared connection and
        /// connection list before returning it.
        /// </summary>
        public static IAbstractDAO<M> GetDAO<M>()
        {
            IAbstractDAO<M> dao = Ioc.Get<IAbstractDAO<M>>();
            if (dao == null)
            {
                throw new Exception("Não foi possível obter a instância do DAO.");
            }
            dao.Connection = s_connectionDatabase;
            dao.ListConfigConnection = ListConnections;
            return dao;
        }

        /// <summary>
        /// Same lookup as GetDAO, then casts; a registered DAO that does not implement
        /// IAbstractRespositoryDAO&lt;M&gt; throws InvalidCastException here.
        /// </summary>
        public static IAbstractRespositoryDAO<M> GetRepositoryDAO<M>()
        {
            IAbstractDAO<M> dao = Ioc.Get<IAbstractDAO<M>>();
            if (dao == null)
            {
                throw new Exception("Não foi possível obter a instância do DAO.");
            }
            dao.Connection = s_connectionDatabase;
            dao.ListConfigConnection = ListConnections;
            return (IAbstractRespositoryDAO<M>)dao;
        }

        /// <summary>
        /// Database is left unset. A server value of "SRV01\SQLEXPRESS" gives Host "SRV01" and
        /// Instance "SQLEXPRESS"; parts after a second backslash are ignored.
        /// </summary>
        public ConfigConnection ConfigByDsn(string dsn, string userName, string password)
        {
            string server = GetServerName(@"SOFTWARE\ODBC\ODBC.INI\", dsn);
            ConfigConnection config = new ConfigConnection
            {
                Host = server,
                User = userName,
                Password = password
            };

            string[] splitHost = server.Split('\\');
            if (splitHost.Length > 1)
            {
                config.Host = splitHost[0];
                config.Instance = splitHost[1];
            }

            return config;
        }

        /// <summary>
        /// Tries the machine DSN, then the user DSN, and falls back to the DSN text itself. A key
        /// that exists without a Server value returns "" rather than null, so the search stops
        /// there.
        /// </summary>
        private string GetServerName(string registryPath, string dsn)
        {
            // registryPath already ends in a backslash, so the built name has a doubled one, as in
            // "HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBC.INI\\MyDsn", which RegistryGetValue
            // collapses.
            object server = RegistryGetValue(@"HKEY_LOCAL_MACHINE\" + registryPath + "\\" + dsn, "Server", "");
            if (server == null)
            {
                server = RegistryGetValue(@"HKEY_CURRENT_USER\" + registryPath + "\\" + dsn, "Server", "");
                if (server == null)
                {
                    server = dsn;
                }
            }
            return server.ToString();
        }

        /// <summary>
        /// Registry.GetValue as the .NET Framework has it: null when the key is missing, and a
        /// doubled backslash read as one (Mono's gives the default value then and keeps the empty
        /// name, so the user DSN and the DSN text were never tried).
        /// </summary>
        private static object RegistryGetValue(string keyName, string valueName, object defaultValue)
        {
            // Only the HKEY_LOCAL_MACHINE prefix is recognised; any other name opens under the
            // current user hive.
            RegistryKey root = keyName.StartsWith("HKEY_LOCAL_MACHINE\\") ? Registry.LocalMachine : Registry.CurrentUser;
            // Drops everything up to the first backslash, which is the hive name, and collapses
            // runs of backslashes into one.
            string subKey = System.Text.RegularExpressions.Regex.Replace(keyName.Substring(keyName.IndexOf('\\') + 1), @"\\+", "\\");
            using (RegistryKey key = root.OpenSubKey(subKey))
            {
                return key == null ? null : key.GetValue(valueName, defaultValue);
            }
        }

        /// <summary>
        /// Doubles single quotes for use inside a T-SQL string literal, so "a'b" becomes "a''b";
        /// null becomes an empty literal.
        /// </summary>
        private static string QuoteLiteral(string value)
        {
            return (value ?? string.Empty).Replace("'", "''");
        }

        /// <summary>
        /// Wraps the name in brackets and doubles any closing bracket, so "x]y" becomes "[x]]y]".
        /// </summary>
        private static string QuoteIdentifier(string value)
        {
            return "[" + (value ?? string.Empty).Replace("]", "]]") + "]";
        }
    }
}
