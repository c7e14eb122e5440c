/*
 * Tests the GP data-access layer without a database server. They cover reading the ODBC section of
 * an INI file, looking up a DSN's server in the current user's registry, and building and parsing
 * connection strings. They also cover picking a company's connection from a ConexoesGP list,
 * normalizing table names and deriving a repository's table name. Tests that touch the file system
 * or the registry use uniquely named folders, DSNs and keys and remove them in finally blocks, so
 * parallel or repeated runs neither collide nor leave state behind.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Dapper.Contrib.Extensions;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.GP.AcessoDados.DatabaseUtils;
using Microsoft.Win32;
using Xunit;

namespace Testes.GPAcessoDados
{
    public class GARMETIXGPAcessoDadosTests
    {
        // Senha "abc" do usuário "sa" como o Torravo a grava no INI: cada caractere em 3 dígitos,
        // XOR com o XOR dos caracteres do usuário (115 ^ 97 = 18).
        private const string SenhaCriptografada = "115112113";

        /// <summary>
        /// Carries a Dapper.Contrib Table attribute so the table-name test can show that the
        /// attribute wins over the class name; Cargo below has no attribute and falls back to its
        /// class name.
        /// </summary>
        [Table("FUNCIONARIO")]
        public class Funcionario { public int Id { get; set; } }

        public class Cargo { public int Id { get; set; } }

        /// <summary>
        /// Passes a fixed connection string to the base constructor; the TableName test only
        /// constructs the repository and reads one property.
        /// </summary>
        private class Repositorio<T> : RepositorioGenerico<T> where T : class
        {
            public Repositorio() : base("Server=SRV;Database=RH;User Id=sa;Password=x;") { }
        }

        [Fact]
        public void Configure_LeODBCDoINIEAcusaDSNSemCadastro()
        {
            var pasta = Path.Combine(Path.GetTempPath(), "gp061_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(pasta);
            var ini = Path.Combine(pasta, "GPCETIL.INI");
            // A random DSN name has no registry entry, so Configure is expected to fail with a
            // message that quotes the name.
            var dsn = "DSN_" + Guid.NewGuid().ToString("N");
            File.WriteAllText(ini, "[ODBC]\r\nDSN=" + dsn + "\r\nDATABASE=RH\r\nUID=sa\r\nPWD=" + SenhaCriptografada + "\r\n");
            try
            {
                // Assert.Throws matches the exact type, so Configure must throw a plain Exception,
                // not a subclass.
                var ex = Assert.Throws<Exception>(() => ConnectionFactory.Configure(ini));
                Assert.Contains("'" + dsn + "'", ex.Message);
            }
            finally
            {
                Directory.Delete(pasta, true);
            }
        }

        [Fact]
        public void GetServerNameFromDSN_LeServidorDoDSNDoUsuarioOuVazio()
        {
            var dsn = "DSN_" + Guid.NewGuid().ToString("N");
            // Creates the DSN key under HKCU with a Server value for GetServerNameFromDSN to find.
            // The "_OUTRO" name below has no key and must give an empty string.
            var caminho = @"SOFTWARE\ODBC\ODBC.INI\" + dsn;
            using (var chave = Registry.CurrentUser.CreateSubKey(caminho))
                chave.SetValue("Server", @"SRVGP\SQL2019");
            try
            {
                Assert.Equal(@"SRVGP\SQL2019", DBUtils.GetServerNameFromDSN(dsn));
                Assert.Equal("", DBUtils.GetServerNameFromDSN(dsn + "_OUTRO"));
            }
            finally
            {
                // DeleteSubKeyTree removes the DSN key together with its Server value.
                Registry.CurrentUser.DeleteSubKeyTree(caminho);
            }
        }

        [Theory]
        [InlineData(true, "abc")]
        [InlineData(false, SenhaCriptografada)]
        public void MontarConnectionString_DescriptografaSenhaSoQuandoPedido(bool descriptografar, string senhaEsperada)
        {
            // The built string is parsed back through BancoGP. With descriptografar true the
            // stored password comes back decrypted as "abc"; with false the encrypted text passes
            // through unchanged.
            var banco = new BancoGP(DBUtils.MontarConnectionString(@"SRVGP\SQL2019", "RH", "sa", SenhaCriptografada, descriptografar), 0, true);

            Assert.Equal(@"SRVGP\SQL2019", banco.NomeServidor);
            Assert.Equal("RH", banco.NomeBanco);
            Assert.Equal("sa", banco.Usuario);
            Assert.Equal(senhaEsperada, banco.Senha);
        }

        [Fact]
        public void ConexoesGP_AchaBancoDaEmpresaGPGEBancoWork()
        {
            // The GPG bank has code 0 and isGPG set, and the company bank has code 2. The company
            // comes first in the list, so ConexaoGPG must find the GPG bank by its settings, not
            // by its position.
            var gpg = new BancoGP(DBUtils.MontarConnectionString("SRV", "RH", "sa", "x"), 0, isGPG: true);
            var empresa = new BancoGP(DBUtils.MontarConnectionString("SRV", "RH_EMP2", "sa", "x"), 2);
            var conexoes = new ConexoesGP("GPCETIL.INI") { Conexoes = new List<BancoGP> { empresa, gpg } };

            Assert.Same(gpg, conexoes.ConexaoGPG);
            Assert.Same(empresa, conexoes.ObterConexao(2));
            // An unknown company code (3) is expected to give a BancoGP whose ConnectionString is
            // null, not a null reference.
            Assert.Null(conexoes.ObterConexao(3).ConnectionString);
            // From the GPG bank named RH the work database name becomes RH_GPWORK.
            Assert.Equal("RH_GPWORK", conexoes.NomeBancoWork);

            // Banco sem usuário: mal configurado, sem chegar ao servidor.
            var semUsuario = new ConexoesGP("GPCETIL.INI") { Conexoes = { new BancoGP(DBUtils.MontarConnectionString("SRV", "RH", "", "x"), 0, true) } };
            Assert.False(semUsuario.ConfiguradoCorretamente());
        }

        [Theory]
        [InlineData("Funcionario", "[dbo].[Funcionario]")]
        [InlineData("[rh].[Funcionario]", "[rh].[Funcionario]")]
        [InlineData(" rh . Funcionario ", "[rh].[Funcionario]")]
        public void NormalizarNomeTabela_PoeSchemaDboEColchetes(string nome, string esperado)
        {
            // Each part is trimmed and bracketed, and a bare name gets the dbo schema. For
            // example, " rh . Funcionario " becomes [rh].[Funcionario], and Funcionario becomes
            // [dbo].[Funcionario].
            Assert.Equal(esperado, DBUtils.NormalizarNomeTabela(nome));
        }

        [Fact]
        public void TableName_VemDoAtributoTableOuDoNomeDaClasse()
        {
            Assert.Equal("FUNCIONARIO", new Repositorio<Funcionario>().TableName);
            Assert.Equal("Cargo", new Repositorio<Cargo>().TableName);
        }
    }
}
