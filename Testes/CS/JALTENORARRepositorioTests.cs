/*
 * Integration tests for the AR repositories, run against a database whose schema is rebuilt from
 * the fluent maps before each test. The constructor builds the configuration, drops and recreates
 * the tables, and builds a session factory. It then writes that factory into SessionFactory's
 * private static field "sessao", so repositories created with no arguments open their sessions on
 * it. xUnit creates a new instance of the class for every test, so each test starts on empty
 * tables, and Dispose releases that test's factory. The second class replaces the "IAConnection"
 * connection string in memory and checks what ObterStringConexao returns for it.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Reflection;
using FluentNHibernate.Cfg;
using FluentNHibernate.Cfg.Db;
using JALTENOR.AR;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using NHibernate.Tool.hbm2ddl;
using Xunit;

namespace Testes.ARRepositorio
{
    // The repositories open their sessions from SessionFactory, which is built for SQL Server.
    // Here its factory is one built from the part's own fluent maps on the SQL Server stand-in
    // (stubs/SqlServer), with the schema made anew from those maps, so every repository runs as
    // the program calls it.
    // The classes that touch SessionFactory or the configuration run one at a time.
    [Collection("JALTENOR.AR.SessionFactory")]
    public class RepositoriosARTests : IDisposable
    {
        /// <summary>
        /// One fixed date for every entity these tests build, so no result depends on the clock.
        /// </summary>
        static readonly DateTime Data = new DateTime(2024, 3, 10);
        /// <summary>
        /// Kept only so Dispose can release the factory that the constructor handed to
        /// SessionFactory.
        /// </summary>
        readonly NHibernate.ISessionFactory fabrica;

        public RepositoriosARTests()
        {
            var cfg = Fluently.Configure()
                .Database(MsSqlConfiguration.MsSql2012.ConnectionString("Server=127.0.0.1;Database=ARREPOSITORIO;User Id=sa;Password=abc"))
                .Mappings(m => m.FluentMappings.AddFromAssemblyOf<ParametroSistemaMap>())
                .BuildConfiguration();
            // Create(false, true) runs the drop-and-create script against the database without
            // echoing it, so rows from an earlier test never leak into the next.
            new SchemaExport(cfg).Create(false, true);
            fabrica = cfg.BuildSessionFactory();
            // If the field "sessao" stops existing, GetField returns null and this line throws
            // NullReferenceException, failing every test in the class before it runs.
            typeof(SessionFactory).GetField("sessao", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, fabrica);
        }

        public void Dispose()
        {
            // The static field keeps pointing at this disposed factory until the next test's
            // constructor replaces it.
            fabrica.Dispose();
        }

        [Fact]
        public void Repositorio_DisposeConfirmaOQueFoiInserido_CancelarDesfaz()
        {
            // The transaction is never confirmed explicitly; the final assertion expects this row
            // to exist, so disposing a repository must commit an open transaction.
            using (var repositorio = new ParametroSistemaRepositorio())
            {
                repositorio.IniciarTransacao();
                repositorio.Inserir(new ParametroSistema { Grupo = 3, Chave = "ValorVenalITBI", Valor = "0" });
            }
            var cancelado = new ParametroSistemaRepositorio();
            cancelado.IniciarTransacao();
            cancelado.Inserir(new ParametroSistema { Grupo = 99, Chave = "NumeroVersao", Valor = "3" });
            // Cancelling before Dispose must keep this row out, which is why only "ValorVenalITBI"
            // is expected below.
            cancelado.CancelarTransacao();
            cancelado.Dispose();

            using (var repositorio = new ParametroSistemaRepositorio())
                Assert.Equal(new[] { "ValorVenalITBI" }, repositorio.ObterTodos().Select(p => p.Chave).ToArray());
        }

        [Fact]
        public void Lote_GravadoComSeusContribuintes_VoltaSoPeloSeuTipo()
        {
            var lote = new LoteCadastroContribuinte(2024, 2);
            lote.AdicionarContribuinte(new Contribuinte("12345", Data, 1, 12345678909, "MARIA DA SILVA", 'S'));
            // Typed as the interface so the save goes through IARRepositorio's AtualizarOuSalvar
            // rather than a member of the concrete class.
            using (IARRepositorio<LoteCadastroContribuinte> repositorio = new LoteCadastroContribuinteRepositorio())
                repositorio.AtualizarOuSalvar(lote);
            // An imobiliário lote with the same year and bimester; Single below fails if the
            // contribuinte repository also returns it.
            using (var repositorio = new LoteCadastroImobiliarioRepositorio())
                repositorio.AtualizarOuSalvar(new LoteCadastroImobiliario(2024, 2));

            using (var repositorio = new LoteCadastroContribuinteRepositorio())
            {
                var lido = repositorio.ObterTodos().Single(l => l.Ano == 2024 && l.Bimestre == 2);
                // The contribuinte added to the lote must be saved along with it and load back
                // through the lote's collection.
                Assert.Equal("MARIA DA SILVA", lido.Contribuintes.Single().NomeCompletoContribuinte);
            }
        }

        [Fact]
        public void ProximoCodigo_LancamentoNumeraPorAno_BaixaComecaEmZero()
        {
            var contribuinte = new Contribuinte("12345", Data, 1, 12345678909, "MARIA DA SILVA", 'S');
            // The contribuinte is saved first because every lançamento below refers to it.
            using (var repositorio = new RepositorioBase<Contribuinte>())
                repositorio.Inserir(contribuinte);
            using (var repositorio = new LancamentoCreditoTributarioRepositorio())
            {
                foreach (var (ano, codigo) in new[] { ((short)2024, 41L), ((short)2024, 7L), ((short)2023, 90L) })
                    repositorio.Inserir(new LancamentoCreditoTributario(ano, codigo, 3, 1, Data, ano * 100 + 3, 10m, Data, 3, 1, 998877, null, contribuinte));
            }

            using (var repositorio = new LancamentoCreditoTributarioRepositorio())
            {
                // Codes 41 and 7 exist for 2024, so the next one is 41 + 1 = 42; the 90 stored for
                // 2023 is ignored. A year with no lançamentos, such as 2022, starts at 1.
                Assert.Equal(42, repositorio.ObtemProximoCodigoLancamento(2024));
                Assert.Equal(1, repositorio.ObtemProximoCodigoLancamento(2022));
            }
            using (var repositorio = new BaixaCreditoTributarioRepositorio())
                Assert.Equal(0, repositorio.ObtemProximoCodigoBaixaCreditoTributario());
        }

        [Fact]
        public void MensagemRetorno_MesmaChaveAtualiza_OutraInsere_RemoverELimparPorBimestre()
        {
            using (var repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                // The first two calls share year, bimester and matrícula "123", so the second must
                // replace the first rather than add a row; "456" adds a row, and bimester 3 is
                // kept separate.
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoContribuinte(2024, 2, "123", Data, "Recusado", 5));
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoContribuinte(2024, 2, "123", Data, "Aceito", 1));
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoContribuinte(2024, 2, "456", Data, "Aceito", 1));
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoContribuinte(2024, 3, "789", Data, "Aceito", 1));
            }

            using (var repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                // Bimestre takes the bimester first and the year second, the reverse order of the
                // message constructor.
                var doBimestre = repositorio.ObterPorBimestre(new Bimestre(2, 2024));
                Assert.Equal(new[] { "123:Aceito:1", "456:Aceito:1" },
                             doBimestre.Select(m => m.NrMatriculaContribuinte + ":" + m.Descricao + ":" + m.CodigoRetornoTCE).OrderBy(s => s).ToArray());

                // Arguments here are matrícula, bimester, year.
                repositorio.RemoverMensagemRetornoContribuinte("123", 2, 2024);
                Assert.Equal("456", repositorio.ObterPorBimestre(new Bimestre(2, 2024)).Single().NrMatriculaContribuinte);

                // Clearing bimester 2 of 2024 must leave the bimester-3 message untouched.
                repositorio.LimparMensagemRetornoContribuinte(new Bimestre(2, 2024));
                Assert.Empty(repositorio.ObterPorBimestre(new Bimestre(2, 2024)));
                Assert.Single(repositorio.ObterPorBimestre(new Bimestre(3, 2024)));
            }
        }

        [Fact]
        public void MensagemRetornoBaixa_SemAnoLancamento_AcheAPeloNossoNumeroNaDescricao()
        {
            using (var repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                // No lançamento year or code is given; the second call must replace this message,
                // and the only link between the two is the nosso número 998877, which is passed
                // alongside and quoted in both descriptions.
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoBaixaCreditoTributario(2024, 2, 0, "0", 0, null, 0, null, Data, "Baixa do nosso número 998877 recusada", 5), 998877);
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoBaixaCreditoTributario(2024, 2, 0, "0", 1, null, 0, null, Data, "Baixa do nosso número 998877 aceita", 1), 998877);
            }

            using (var repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
                Assert.Equal("Baixa do nosso número 998877 aceita", repositorio.ObterPorBimestre(new Bimestre(2, 2024)).Single().Descricao);
        }

        [Fact]
        public void RemoverMensagemDiario_ComNossoNumero_TiraTambemAsDeOutrosBimestresQueOCitam()
        {
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoDiarioArrecadacao(2024, 2, 2024, 55, 2024, 1, "123", 1, "01.02", Data, "Recusado", 5));
                // A different year and bimester, but the same matrícula and inscrição, and its
                // description cites nosso número 998877.
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoDiarioArrecadacao(2023, 6, 2023, 9, 2023, 2, "123", 1, "01.02", Data, "Nosso número 998877 em duplicidade", 5));
                repositorio.AtualizarMensagemRetorno(new MensagemRetornoDiarioArrecadacao(2024, 2, 2024, 56, 2024, 3, "456", 1, "01.03", Data, "Recusado", 5));
            }

            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                // Removes lançamento 55 and, through nosso número 998877, also the 2023 message
                // that cites it; only lançamento 56 ("456") must remain.
                repositorio.RemoverMensagemRetornoDiarioArrecadacao(2024, 2, 2024, 55, "01.02", "123", 998877);
                Assert.Equal(new[] { "56" }, repositorio.ObterTodos().Select(m => m.CodigoLancamento).ToArray());
            }
        }

        [Fact]
        public void ExcluirTodosTipoImovel_TiraSoOsDoTipoDeCadastroPedido()
        {
            using (var repositorio = new TipoImovelRepositorio())
            {
                repositorio.Inserir(new TipoImovel { TIPO_CADASTRO = 1, NUMERO_CAMPO_BOLETIM = 4, CODIGO_TABELA_CAMPO = "1", CODIGO_TCE = 1 });
                repositorio.Inserir(new TipoImovel { TIPO_CADASTRO = 2, NUMERO_CAMPO_BOLETIM = 4, CODIGO_TABELA_CAMPO = "1", CODIGO_TCE = 2 });
            }
            using (var repositorio = new TipoImovelRepositorio())
                repositorio.ExcluirTodos(1);

            using (var repositorio = new TipoImovelRepositorio())
                Assert.Equal(new short[] { 2 }, repositorio.ObterTodos().Select(t => t.TIPO_CADASTRO).ToArray());
        }
    }

    [Collection("JALTENOR.AR.SessionFactory")]
    public class SessionFactoryARTests
    {
        // The "IAConnection" entry keeps the password encrypted with the user id; only the
        // Password part is rewritten, decrypted ("sa" → key 's' ^ 'a' = 18; 115 ^ 18 = 'a' ...).
        [Fact]
        public void ObterStringConexao_DescriptografaSoASenha()
        {
            var conexoes = ConfigurationManager.ConnectionStrings;
            // ConnectionStrings loaded from the configuration file is read-only, and Remove and
            // Add would throw. Each of the three field names is tried on every type up the
            // hierarchy, and whichever exists is set to false; names that are not found are
            // skipped through ?.
            foreach (var campo in new[] { "readOnly", "_bReadOnly", "bReadOnly" })
                for (var tipo = conexoes.GetType(); tipo != null; tipo = tipo.BaseType)
                    tipo.GetField(campo, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly)?.SetValue(conexoes, false);
            // Removed first so that Add does not clash with an entry of the same name read from
            // the configuration file.
            conexoes.Remove("IAConnection");
            conexoes.Add(new ConnectionStringSettings("IAConnection", "Data Source=servidor;Initial Catalog=AR;User Id=sa;Password=115112113"));

            // This holds only if ObterStringConexao reads the entry just added to this collection;
            // Data Source, Initial Catalog and User Id must come back unchanged.
            Assert.Equal("Data Source=servidor;Initial Catalog=AR;User Id=sa;Password=abc", SessionFactory.ObterStringConexao());
        }
    }
}
