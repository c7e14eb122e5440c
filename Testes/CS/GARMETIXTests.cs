/*
 * Runs the extractor's versioning executable under mono as a separate process and checks what it
 * prints. Executar is shared: the extractor tests call it to build a fresh database before using
 * one. Here the executable runs twice on one new database. The first run must create the schema,
 * and the second must find nothing left to execute.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace Testes.Versionador
{
    // The extractor's versioner as a user runs it (mono VersionamentosExtrator.exe "<connection string>"),
    // on a database of the SQL Server stand-in that does not exist yet, then again on it once current.
    public class VersionadorExtratorTests
    {
        internal static string Executar(params string[] argumentos)
        {
            // The executable is expected next to the assembly that holds VersionadorExtrator, in
            // the test's output folder.
            var exe = Path.Combine(Path.GetDirectoryName(typeof(VersionamentosExtrator.VersionadorExtrator).Assembly.Location), "VersionamentosExtrator.exe");
            // Each argument is wrapped in double quotes so that a connection string stays a single
            // argument.
            var inicio = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", Array.ConvertAll(argumentos, a => "\"" + a + "\"")))
            { UseShellExecute = false, RedirectStandardOutput = true };
            using (var processo = Process.Start(inicio))
            {
                // Reading all output before WaitForExit keeps the child from blocking on a full
                // redirected pipe while the parent waits.
                string saida = processo.StandardOutput.ReadToEnd();
                processo.WaitForExit();
                return saida;
            }
        }

        [Fact]
        public void SemArgumento_MostraOUso()
        {
            // Run with no arguments, the program prints its usage, which names the flag.
            Assert.Contains("SENHACRIPTOGRAFADA", Executar());   // the usage: connection string, then the flag
        }

        [Fact]
        public void BancoVazio_CriaAsTabelas_DepoisNadaAExecutar()
        {
            // Ticks in the database name give each run a database that does not exist yet.
            string conexao = "Server=127.0.0.1;Database=VERS" + DateTime.Now.Ticks + ";User ID=sa;Password=abc";

            string primeira = Executar(conexao);
            Assert.Contains("_00001_CriarTabelasExtrator.sql", primeira);
            Assert.Contains("_00003_RevisarColunas.cs", primeira);
            Assert.EndsWith("Success!", primeira.Trim());
            using (var banco = new System.Data.SqlClient.SqlConnection(conexao))
            {
                banco.Open();
                var consulta = banco.CreateCommand();
                // After the first run the queue table exists and holds no rows.
                consulta.CommandText = "SELECT COUNT(*) FROM eSocial_Fila";
                Assert.Equal(0, Convert.ToInt32(consulta.ExecuteScalar()));
            }

            string segunda = Executar(conexao);
            Assert.Contains("No new scripts need to be executed", segunda);
            Assert.EndsWith("Success!", segunda.Trim());
        }
    }
}
