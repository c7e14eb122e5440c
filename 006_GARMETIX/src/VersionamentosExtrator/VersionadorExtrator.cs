/*
 * Console entry point that brings the extractor database up to date with DbUp. Main picks the
 * connection-string argument, rebuilds it, and saves a copy with an encrypted password to the
 * program settings before the upgrade starts, since code-based scripts read it during the run.
 * ProcessarVersionamentos then creates the database if needed, configures Hangfire and runs the
 * embedded SQL and code scripts of this assembly.
 */
using DbUp;
using DbUp.Engine;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using GARMETIX.GP.Utils;
using GARMETIX.GP.Utils.Constantes;
using GARMETIX.GP.Utils.HangfireUtils;
using NLog;
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;

namespace VersionamentosExtrator
{
    public class VersionadorExtrator
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        public string ConnectionStringExtrator { get; set; }

        // construtor
        public VersionadorExtrator(string connectionString)
        {
            ConnectionStringExtrator = connectionString;
        }

        public static void Main(string[] args)
        {


            // verificar os parametros de entradas
            if (args.Count() <= 0)
            {
                Console.Write("Passe como parâmetro a string de conexão do banco a ser versionado. Exemplo: ExtratorAtualizador.EXE \"<StringConexao>\" ");
                Console.Write("Se a senha estiver criptografada forneça também o parametro SENHACRIPTOGRAFADA. "
                    + "Exemplo: ExtratorAtualizador.EXE \"<StringConexao>\" \"SENHACRIPTOGRAFADA\" ");
                return;
            }

            // The connection string is the first argument containing all of SERVER=, DATABASE=,
            // USER ID= and PASSWORD=, matched case-insensitively, so argument order does not
            // matter. If none matches, it stays null, the settings are left alone and null is
            // passed on.
            string connectionString = args.Where(arg => arg.ToUpper().Contains("SERVER=") && arg.ToUpper().Contains("DATABASE=")
                && arg.ToUpper().Contains("USER ID=") && arg.ToUpper().Contains("PASSWORD=")).FirstOrDefault();
            if (!string.IsNullOrWhiteSpace(connectionString))
            {
                // SENHACRIPTOGRAFADA may appear anywhere among the arguments, in any letter case,
                // and is passed on as MontarConnectionString's final flag.
                bool senhaCriptografada = args.Contains("SENHACRIPTOGRAFADA", StringComparer.OrdinalIgnoreCase);
                SqlConnectionStringBuilder connBuilder = new SqlConnectionStringBuilder(connectionString);
                connectionString = DBUtils.MontarConnectionString(connBuilder.DataSource, connBuilder.InitialCatalog, connBuilder.UserID, connBuilder.Password, senhaCriptografada);
                // The code-based scripts read the extractor's connection string from the program's
                // settings, where the Extrator keeps it with the password encrypted.
                new AppConfigManager().AddOrUpdateConnectionStringSettings(ConstantesExtrator.ExtratorConnectionString, DBUtils.MontarConnectionString(connBuilder.DataSource, connBuilder.InitialCatalog, connBuilder.UserID,
                    senhaCriptografada ? connBuilder.Password : SULibrary.modSUCRYPTO.supCriptografaXOR(connBuilder.Password, connBuilder.UserID)));
            }
            VersionadorExtrator versionadorExtrator = new VersionadorExtrator(connectionString);
            bool sucesso = versionadorExtrator.ProcessarVersionamentos();

        }


        public bool ProcessarVersionamentos()
        {
            // DbUp creates the database when it does not exist yet, so the upgrade can also run
            // against a new installation.
            EnsureDatabase.For.SqlDatabase(ConnectionStringExtrator);

            HangfireUtils.ConfigurarHangfire(ConnectionStringExtrator, 60);

            // Both embedded .sql resources and IScript classes are picked up, and DbUp runs those
            // not yet recorded in its journal, in script-name order.
            var upgrader = DeployChanges.To.SqlDatabase(ConnectionStringExtrator)
                .WithScriptsAndCodeEmbeddedInAssembly(Assembly.GetExecutingAssembly())
                .LogToConsole()
                .Build();

            DatabaseUpgradeResult dbUpResult = upgrader.PerformUpgrade();

            // On failure the error is logged and shown in red, and false is returned instead of
            // throwing.
            if (!dbUpResult.Successful)
            {
                logger.Error(dbUpResult.Error);
                Console.ForegroundColor = ConsoleColor.Red;
                Console.WriteLine(dbUpResult.Error);
                Console.ResetColor();
                return (false);
            }

            Console.ForegroundColor = ConsoleColor.Green;
            Console.WriteLine("Success!");
            Console.ResetColor();

            return (true);
        }
    }
}
