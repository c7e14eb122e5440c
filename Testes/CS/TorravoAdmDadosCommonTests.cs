/*
 * Exercises the shared data-administration library: INI files with a ciphered password, password
 * decryption, reading a DSN's server from the registry, required-field checks on a connection, and
 * the TXT and XML exporters. Each test instance gets its own temporary folder, created in the
 * constructor and removed in Dispose. Export tests first call Carregar, which registers PessoaDAO
 * and CidadeDAO on the controller. The exporters then obtain the DAO for the requested type and
 * write the rows its Open returns. Pessoa carries the fixed-width layout and file name that ToTXT
 * follows, and Estado has no DAO, which drives the failure case.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Microsoft.Win32;
using Torravo.AdmDados.Common;
using Torravo.AdmDados.Common.Annotation;
using Torravo.AdmDados.Common.DAO;
using Torravo.AdmDados.Common.Domain;
using Torravo.AdmDados.Common.Serialize;
using Xunit;

namespace Testes.AdmDadosCommon
{
    /// <summary>
    /// Gives the file name ToTXT uses when it receives only a folder; ToTXTGravaCamposDeLarguraFixa
    /// expects pessoas.txt to appear from it.
    /// </summary>
    [FileExport("pessoas.txt")]
    public class Pessoa
    {
        /// <summary>
        /// Numeric field of width 5: the expected output writes 7 as "00007", zero-padded on the
        /// left.
        /// </summary>
        [Txt(TipoCampo = TipoCampo.Numerico, Tamanho = 5)]
        public int Codigo { get; set; }

        /// <summary>
        /// Text field of width 10 padded on the right: "Ana" is written as "Ana" followed by seven
        /// spaces.
        /// </summary>
        [Txt(Tamanho = 10)]
        public string Nome { get; set; }

        /// <summary>
        /// Width 4 with no TipoCampo set, yet the expected lines still show the age zero-padded,
        /// e.g. 31 as "0031".
        /// </summary>
        [Txt(Tamanho = 4)]
        public int Idade { get; set; }
    }

    /// <summary>The program's DAO for Pessoa: the rows it would read from its database.</summary>
    public class PessoaDAO : AbstractDAO<Pessoa>
    {
        /// <summary>
        /// Ignores the parameters and returns the same three rows on every call; the export tests
        /// expect them in this order.
        /// </summary>
        public override List<Pessoa> Open(object parameters = null)
        {
            return new List<Pessoa>
            {
                new Pessoa { Codigo = 7, Nome = "Ana", Idade = 31 },
                new Pessoa { Codigo = 123, Nome = "Bruno", Idade = 5 },
                new Pessoa { Codigo = 9, Nome = "Carla", Idade = 40 },
            };
        }
    }

    /// <summary>
    /// Has a DAO but no FileExport attribute, so an export given only a folder has no file name to
    /// use.
    /// </summary>
    public class Cidade
    {
        public string Nome { get; set; }
    }

    public class CidadeDAO : AbstractDAO<Cidade>
    {
        public override List<Cidade> Open(object parameters = null)
        {
            return new List<Cidade> { new Cidade { Nome = "Recife" } };
        }
    }

    /// <summary>
    /// No DAO is registered for Estado, which is what makes ToTXT&lt;Estado&gt; fail.
    /// </summary>
    public class Estado
    {
        public string Sigla { get; set; }
    }

    public class AdmDadosCommonTests : IDisposable
    {
        /// <summary>
        /// A new GUID per instance, and xUnit creates a new instance per test, so no two tests
        /// share exported files.
        /// </summary>
        private readonly string _pasta = Path.Combine(Path.GetTempPath(), "admdados-" + Guid.NewGuid().ToString("N"));

        public AdmDadosCommonTests()
        {
            Directory.CreateDirectory(_pasta);
        }

        public void Dispose()
        {
            // Recursive delete, because the tests leave exported files inside the folder.
            Directory.Delete(_pasta, true);
        }

        /// <summary>
        /// Loads the controller as the programs do; with no password the load stops at the
        /// credential check, before any server is called, and the DAOs stay registered.
        /// </summary>
        private static ConfigConnection Carregar(string dsn)
        {
            // Assigned inside the lambda so the configuration is still reachable after Load
            // throws.
            ConfigConnection config = null;
            var ex = Assert.Throws<Exception>(() => AdmDadosController.Load(c =>
            {
                // These registrations run before the password check throws, and the later
                // SerializeObject calls rely on them being in place.
                c.Register<Pessoa, PessoaDAO>();
                c.Register<Cidade, CidadeDAO>();
                // The empty password is what makes Load stop before contacting a server.
                c.ConfigConnection = config = c.ConfigByDsn(dsn, "sa", "");
                c.DatabaseName = "GP0001";
            }));
            // Checking the exact message ensures Load stopped at the password check and not for
            // some other reason.
            Assert.Equal("Senha não foi informada.", ex.Message);
            return config;
        }

        [Fact]
        public void IniGravaELeConfiguracaoComSenhaCifrada()
        {
            string arquivo = Path.Combine(_pasta, "torravo.ini");
            // The file starts with a ';' comment line and has DSN written with spaces around '=',
            // so reading GPNOVO afterwards shows the write replaced that entry instead of leaving
            // GPSERVER in front of it.
            File.WriteAllText(arquivo, "; conexão\r\n[Database]\r\nPATH=C:\\Torravo\r\n[ODBC32]\r\nDSN = GPSERVER\r\n");
            var ini = new IniFile(arquivo);

            ini.IniWriteValue("ODBC32", "UID", "sa");
            ini.IniWriteValue("ODBC32", "PWD", "115112113");
            ini.IniWriteValue("ODBC32", "DSN", "GPNOVO");

            // Section and key are given in lower case here, so lookup must not depend on case.
            Assert.Equal("GPNOVO", ini.IniReadValue("odbc32", "dsn"));
            Assert.Equal("C:\\Torravo", ini.IniReadValue("Database", "PATH"));
            // A missing key yields an empty string, not null; the next line shows a missing file
            // does the same.
            Assert.Equal("", ini.IniReadValue("ODBC32", "DATABASE"));
            Assert.Equal("", new IniFile(Path.Combine(_pasta, "falta.ini")).IniReadValue("ODBC32", "DSN"));
            // The stored PWD is deciphered with the UID as key, and the expected plain text is
            // "abc".
            Assert.Equal("abc", Torravo.AdmDados.Common.Encryption.Encryption.DecriptTorravoPassword(
                ini.IniReadValue("ODBC32", "PWD"), ini.IniReadValue("ODBC32", "UID")));

            ini.IniWriteValue("ODBC32", "OBS", new string('x', 300));
            // 300 characters are written, but only 254 come back on read.
            Assert.Equal(254, ini.IniReadValue("ODBC32", "OBS").Length);
        }

        /// <summary>
        /// Cases: a valid cipher with its key; the same cipher one digit shorter, which yields an
        /// empty result; and an empty key, which also yields an empty result.
        /// </summary>
        [Theory]
        [InlineData("115112113", "sa", "abc")]
        [InlineData("11511211", "sa", "")]
        [InlineData("115112113", "", "")]
        public void DecriptTorravoPasswordUsaXorDaChave(string cifrada, string chave, string esperado)
        {
            Assert.Equal(esperado, Torravo.AdmDados.Common.Encryption.Encryption.DecriptTorravoPassword(cifrada, chave));
        }

        /// <summary>
        /// The first case registers a Server value containing a backslash and expects it split into
        /// host and instance; the second registers nothing and expects the DSN name itself as host
        /// with no instance.
        /// </summary>
        [Theory]
        [InlineData("TORRAVO_TESTE_DSN", @"SRVDB\SQL2019", "SRVDB", "SQL2019")]
        [InlineData("SRV01", null, "SRV01", null)]
        public void ConfigByDsnLeServidorDoOdbcIni(string dsn, string servidorRegistrado, string host, string instancia)
        {
            string chave = @"SOFTWARE\ODBC\ODBC.INI\" + dsn;
            if (servidorRegistrado != null)
            {
                // SetValue creates the key under HKEY_CURRENT_USER if it does not already exist.
                Registry.SetValue(@"HKEY_CURRENT_USER\" + chave, "Server", servidorRegistrado);
            }
            try
            {
                ConfigConnection config = Carregar(dsn);

                Assert.Equal(host, config.Host);
                Assert.Equal(instancia, config.Instance);
                Assert.Equal("sa", config.User);
            }
            finally
            {
                // Cleanup sits in finally so the registry key is removed even when an assertion
                // fails; passing false makes the delete not throw if the key is absent.
                if (servidorRegistrado != null)
                {
                    Registry.CurrentUser.DeleteSubKeyTree(chave, false);
                }
            }
        }

        /// <summary>
        /// Each case leaves exactly one required field null or empty and expects Execute to throw
        /// that field's message before any connection is made.
        /// </summary>
        [Theory]
        [InlineData(null, "srv", "sa", "x", "Database não foi informado.")]
        [InlineData("GP", "", "sa", "x", "Host não foi informado.")]
        [InlineData("GP", "srv", null, "x", "Usuário não foi informado.")]
        public void ConexaoSemDadosObrigatoriosFalhaAntesDeConectar(string database, string host, string user, string senha, string mensagem)
        {
            var config = new ConfigConnection { Database = database, Host = host, User = user, Password = senha };
            using (var conexao = new ConnectionDatabase(config))
            {
                var ex = Assert.Throws<Exception>(() => conexao.Execute("SELECT 1"));
                Assert.Equal(mensagem, ex.Message);
            }
        }

        [Fact]
        public void ToTXTGravaCamposDeLarguraFixa()
        {
            // Registers PessoaDAO, from which ToTXT takes the rows it writes.
            Carregar("SRV01");

            // The path ends with a separator, so the file name comes from the FileExport attribute
            // on Pessoa.
            List<Pessoa> pessoas = SerializeObject.ToTXT<Pessoa>(_pasta + Path.DirectorySeparatorChar);

            Assert.Equal(3, pessoas.Count);
            // Each line is the three fields back to back with no separators: 5 digits of code, 10
            // characters of name, 4 digits of age.
            Assert.Equal(new[] { "00007Ana       0031", "00123Bruno     0005", "00009Carla     0040" },
                File.ReadAllLines(Path.Combine(_pasta, "pessoas.txt")));
        }

        [Fact]
        public void ToTXTCanceladoNaoGravaArquivo()
        {
            Carregar("SRV01");
            string arquivo = Path.Combine(_pasta, "cancelado.txt");

            // The progress callback sets Cancel, and the file must then not exist at all.
            SerializeObject.ToTXT<Pessoa>(arquivo, sp => sp.Cancel = true);

            Assert.False(File.Exists(arquivo));
        }

        [Fact]
        public void ToXMLGravaRegistrosNaRaizInformadaEAvisaProgresso()
        {
            Carregar("SRV01");
            string arquivo = Path.Combine(_pasta, "pessoas.xml");
            var posicoes = new List<Tuple<int, int>>();

            // Records Position and Count from each progress notification.
            SerializeObject.ToXML<Pessoa>(arquivo, sp => posicoes.Add(Tuple.Create(sp.Position, sp.Count)),
                new SettingsXmlSerializer { XmlRootAttributeName = "lote/registros" });

            XDocument xml = XDocument.Load(arquivo);
            Assert.Equal("lote", xml.Root.Name.LocalName);
            Assert.Equal(new[] { "Ana", "Bruno", "Carla" },
                xml.Root.Element("registros").Elements("Pessoa").Select(p => (string)p.Element("Nome")));
            // The last notification reports Position and Count both as 4 for the three exported
            // rows.
            Assert.Equal(Tuple.Create(4, 4), posicoes.Last());
        }

        [Fact]
        public void ExportacaoSemDaoOuSemNomeDeArquivoFalha()
        {
            Carregar("SRV01");

            var semDao = Assert.Throws<Exception>(() => SerializeObject.ToTXT<Estado>(Path.Combine(_pasta, "e.txt")));
            Assert.Equal("Não foi possível obter a instância do DAO.", semDao.Message);

            // CidadeDAO exists, but the path is only a folder and Cidade has no FileExport;
            // StartsWith is used because the message continues after this text.
            var semNome = Assert.Throws<Exception>(() => SerializeObject.ToXML<Cidade>(_pasta + Path.DirectorySeparatorChar));
            Assert.StartsWith("Nome do arquivo não informado corretamente.", semNome.Message);
        }
    }
}
