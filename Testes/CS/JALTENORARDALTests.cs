/*
 * Exercises the data layer's calculations and its two database entry points. Bimestre turns a
 * number and year into the first and last days of its two months. CampoBoletimHelper and
 * CampoBoletimDAO turn bulletin fields and parameter rows into SQL text and numbers. Database is a
 * shared instance that is reset by reflection before each connecting test; it reads server,
 * catalog, user and encrypted password from INI sections. ValidacaoAR queries EncerramentoPeriodo
 * over the connection built from such an INI.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using Dapper;
using JALTENOR.AR;
using JALTENOR.AR.DAL;
using JALTENOR.AR.DAL.DTOs;
using JALTENOR.AR.Dominio;
using Xunit;

namespace Testes.ARDAL
{
    // The DAL's jobs: the two-month periods, the SQL built from the bulletin fields and the
    // system parameters, the connections read from the INI, and the period-closure check on the
    // SQL Server stand-in (stubs/SqlServer).
    public class JALTENORARDALTests
    {
        /// <summary>
        /// Bimester n starts on day 1 of month 2n−1 and ends on the last day of month 2n: 3 gives
        /// May 1 to June 30. February ends on the 29th in 2024 and on the 28th in 2023.
        /// </summary>
        [Theory]
        [InlineData(1, 2024, "2024-01-01", "2024-02-29")]
        [InlineData(1, 2023, "2023-01-01", "2023-02-28")]
        [InlineData(3, 2024, "2024-05-01", "2024-06-30")]
        [InlineData(6, 2024, "2024-11-01", "2024-12-31")]
        public void Bimestre_DoNumeroEAno_DaAsDatasDoPeriodo(int numero, int ano, string inicio, string fim)
        {
            var bimestre = new Bimestre(numero, ano);

            Assert.Equal(DateTime.Parse(inicio), bimestre.DataInicial);
            Assert.Equal(DateTime.Parse(fim), bimestre.DataFinal);
        }

        [Theory]
        [InlineData(0)]
        [InlineData(7)]
        public void Bimestre_NumeroForaDe1a6_Falha(int numero)
        {
            // A plain Exception, because Assert.Throws demands the exact type.
            var erro = Assert.Throws<Exception>(() => new Bimestre(numero, 2024));
            Assert.Equal("Número do bimestre inválido.", erro.Message);
        }

        [Fact]
        public void CampoBoletim2SQL_MontaSubconsultaDoCampoPeloCadastro()
        {
            var sql = CampoBoletimHelper.CampoBoletim2SQL(new CampoBoletim { Tabela = "VARIAVEL1", Campo = "dsCondicao" });
            // Collapsing whitespace keeps the check independent of the line breaks and indentation
            // in the generated SQL.
            sql = System.Text.RegularExpressions.Regex.Replace(sql, @"\s+", " ");

            // The subquery refers to an outer alias named cadastro, matches on cdTipoCadastro and
            // nrCadastro, and takes one row with TOP 1.
            Assert.Equal("(select TOP 1 VARIAVEL1.dsCondicao from VARIAVEL1 where VARIAVEL1.cdTipoCadastro = cadastro.cdTipoCadastro"
                         + " and VARIAVEL1.nrCadastro = cadastro.nrCadastro)", sql);
        }

        /// <summary>
        /// Bairro appears in both groups with different numbers, which lets the theory tell which
        /// group was read. FracaoIdeal holds a non-numeric value.
        /// </summary>
        static readonly ParametroSistema[] Parametros =
        {
            new ParametroSistema { Grupo = 0, Chave = "Bairro", Valor = "12" },
            new ParametroSistema { Grupo = 3, Chave = "Bairro", Valor = "34" },
            new ParametroSistema { Grupo = 0, Chave = "FracaoIdeal", Valor = "x" },
        };

        // Registration type 1 (urban) reads group 0, any other type the rural group 3; the key
        // matches ignoring case.
        [Theory]
        [InlineData((short)1, "Bairro", 12L)]
        [InlineData((short)2, "BAIRRO", 34L)]
        public void RetornaCampoBoletim_LeOGrupoDoTipoDeCadastro(short tipoCadastro, string chave, long esperado)
        {
            Assert.Equal(esperado, new CampoBoletimDAO().RetornaCampoBoletim(Parametros, chave, tipoCadastro));
        }

        [Theory]
        [InlineData("Logradouro")]
        [InlineData("FracaoIdeal")]
        public void RetornaCampoBoletim_SemValorNumerico_Falha(string chave)
        {
            // A missing key (Logradouro) and a non-numeric value (FracaoIdeal) fail with the same
            // message.
            var erro = Assert.Throws<Exception>(() => new CampoBoletimDAO().RetornaCampoBoletim(Parametros, chave, 1));
            Assert.Equal("Não foi possível converter o valor do campo boletim parametrizado.", erro.Message);
        }

        [Fact]
        public void RetornaCampoBoletim_SemParametros_Falha()
        {
            // A null parameter list gets its own message, distinct from a missing or non-numeric
            // key.
            var erro = Assert.Throws<Exception>(() => new CampoBoletimDAO().RetornaCampoBoletim(null, "Bairro", 1));
            Assert.Equal("Não foi possível obter os parâmetros do sistema.", erro.Message);
        }

        // The password in the INI is the program's encrypted form: each character XOR the XOR
        // of the UID's characters, written as three digits.
        static string Cifrar(string senha, string usuario)
        {
            // Worked example for UID sa: the key is 115 XOR 97 = 18, so 'a' (97) becomes 97 XOR 18
            // = 115 and is written 115, three digits per character.
            int chave = 0;
            foreach (char c in usuario) chave ^= c;
            var cifrada = "";
            foreach (char c in senha) cifrada += (c ^ chave).ToString("000");
            return cifrada;
        }

        static string CriarIni(string pasta, string nome, string banco, string bancoITBI)
        {
            var caminho = Path.Combine(pasta, nome);
            // Two sections, ODBC32 for the main connection and ITBIONLINE for the ITBI one, each
            // with its own user and encrypted password.
            File.WriteAllText(caminho,
                "[ODBC32]\r\nSERVER=servidor-ar\r\nDatabase=" + banco + "\r\nUID=sa\r\nPWD=" + Cifrar("abc", "sa") + "\r\n" +
                "[ITBIONLINE]\r\nSERVER=servidor-itbi\r\nDatabase=" + bancoITBI + "\r\nUID=itbi\r\nPWD=" + Cifrar("s3nha", "itbi") + "\r\n");
            return caminho;
        }

        // The check reads the month of the closing date against the period's number, as written.
        [Fact]
        public void ValidaBimestreEncerradoAR_AchaOEncerramentoNoBanco()
        {
            // Reset by reflection so that the connection below is the first one the shared
            // Database receives.
            typeof(Database).GetField("instance", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            var ini = Path.GetTempFileName();
            File.WriteAllText(ini, "[ODBC32]\r\nSERVER=127.0.0.1\r\nDatabase=ARDAL\r\nUID=sa\r\nPWD=" + Cifrar("abc", "sa") + "\r\n");
            Database.Instancia().Conectar(ini);
            // The INI is deleted once Conectar has read it.
            File.Delete(ini);
            var conexao = Database.Instancia().Conexao;
            var validacao = new ValidacaoAR();
            conexao.Execute("DROP TABLE IF EXISTS EncerramentoPeriodo");
            // With the table dropped, the query fails with SQL Server error 208 (invalid object
            // name), and the validation passes the SqlException on.
            Assert.Equal(208, Assert.Throws<SqlException>(() => validacao.ValidaBimestreEncerradoAR(2024, 3)).Number);

            conexao.Execute("CREATE TABLE EncerramentoPeriodo (cdTipoEncerramento INT, stMovimento BIT, dtContabil DATETIME);"
                + " INSERT INTO EncerramentoPeriodo VALUES (11, 0, '2024-03-31'), (3, 1, '2024-05-31'), (5, 0, '2024-07-31')");
            // Of the three rows, only the one dated in month 3, with type 11 and stMovimento 0,
            // answers bimestreEncerrado. The month-5 row has type 3 and stMovimento 1, the month-7
            // row has type 5, and both give null.
            Assert.Equal("bimestreEncerrado", validacao.ValidaBimestreEncerradoAR(2024, 3));
            Assert.Null(validacao.ValidaBimestreEncerradoAR(2024, 5));
            Assert.Null(validacao.ValidaBimestreEncerradoAR(2024, 7));
        }

        [Fact]
        public void Conectar_LeCadaSecaoDoIni_EMantemAPrimeiraConexao()
        {
            // The shared instance is started anew so that this test sees its first Conectar.
            typeof(Database).GetField("instance", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            var pasta = Path.Combine(Path.GetTempPath(), "ardal-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(pasta);
            try
            {
                var ini = CriarIni(pasta, "um.ini", "TRIBUTOS", "ITBI");
                Database.Instancia().Conectar(ini);
                Database.Instancia().ConectarBancoITBIOnline(ini);
                // A second Conectar with other values leaves the first connection in place, as the
                // TRIBUTOS assertion below shows.
                Database.Instancia().Conectar(CriarIni(pasta, "dois.ini", "OUTRO", "OUTROITBI"));

                // The builder parses the connection string, so the decrypted password abc can be
                // compared directly.
                var principal = new SqlConnectionStringBuilder(Database.Instancia().Conexao.ConnectionString);
                Assert.Equal(new[] { "servidor-ar", "TRIBUTOS", "sa", "abc" },
                             new[] { principal.DataSource, principal.InitialCatalog, principal.UserID, principal.Password });
                var itbi = new SqlConnectionStringBuilder(Database.Instancia().ConexaoITBIOnline.ConnectionString);
                Assert.Equal(new[] { "servidor-itbi", "ITBI", "itbi", "s3nha" },
                             new[] { itbi.DataSource, itbi.InitialCatalog, itbi.UserID, itbi.Password });
                // Multiple active result sets are enabled on the main connection.
                Assert.True(principal.MultipleActiveResultSets);
            }
            finally
            {
                // The folder and both INI files are removed even when an assertion fails.
                Directory.Delete(pasta, true);
            }
        }
    }
}
