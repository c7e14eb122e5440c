/*
 * Runs the AR application services against a real database. Each test gets a fresh SQLite file
 * whose schema SchemaExport builds from the mapping assembly, and the session factory made from it
 * goes into the static field the repositories share. Helpers store parameters, credentials and the
 * period's registrations, build launch DTOs, and mark a stored launch as accepted. The services
 * build lots from the DTOs, and CriarArquivoRetorno writes text reports into a temporary folder
 * that Relatorio reads back. xUnit creates the class anew for each test, so the constructor and
 * Dispose give every test its own file and folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using FluentNHibernate.Cfg;
using FluentNHibernate.Cfg.Db;
using JALTENOR.AR;
using JALTENOR.AR.Aplicacao;
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using NHibernate.Tool.hbm2ddl;
using Xunit;

namespace Testes.ARAplicacao
{
    // NHibernate driver for Mono's own SQLite provider (Mono.Data.Sqlite, in Mono's GAC).
    public class SqliteMonoDriver : NHibernate.Driver.ReflectionBasedDriver
    {
        /// <summary>
        /// ReflectionBasedDriver loads the connection and command types by name from the given
        /// assembly, so the project needs no compile-time reference to the provider.
        /// </summary>
        public SqliteMonoDriver() : base("Mono.Data.Sqlite",
            "Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756",
            "Mono.Data.Sqlite.SqliteConnection", "Mono.Data.Sqlite.SqliteCommand") { }
        /// <summary>
        /// Parameters carry the @ prefix both in the SQL text and in the parameter names.
        /// </summary>
        public override bool UseNamedPrefixInSql => true;
        public override bool UseNamedPrefixInParameter => true;
        public override string NamedPrefix => "@";
        /// <summary>
        /// Declared false so NHibernate does not keep two data readers open on one connection.
        /// </summary>
        public override bool SupportsMultipleOpenReaders => false;
    }

    // The application services open their repositories through 131's SessionFactory, built for
    // SQL Server. Here its factory is one built from 131's own maps on a new SQLite file, so the
    // services keep, read and report their lots as the program does. What the AR database gives
    // (the DAL's DTOs) is handed to the services' public lot builders in memory.
    [Collection("JALTENOR.AR.SessionFactory")]
    public class ServicosAplicacaoARTests : IDisposable
    {
        /// <summary>
        /// Every DTO and entity uses this date, which falls in March. That places it inside
        /// Bimestre 2 of 2024, March to April by the Bimestre rule, the period the lots are built
        /// for.
        /// </summary>
        static readonly DateTime Data = new DateTime(2024, 3, 10);
        static readonly Bimestre Bimestre = new Bimestre(2, 2024);
        /// <summary>
        /// The database file and report folder get GUID names in the temp directory so concurrent
        /// runs never share them. The folder is not created here, hence the Exists check in
        /// Dispose.
        /// </summary>
        readonly string arquivo = Path.Combine(Path.GetTempPath(), "ar-aplicacao-" + Guid.NewGuid().ToString("N") + ".db");
        readonly string pasta = Path.Combine(Path.GetTempPath(), "ar-aplicacao-" + Guid.NewGuid().ToString("N"));
        readonly NHibernate.ISessionFactory fabrica;

        public ServicosAplicacaoARTests()
        {
            var cfg = Fluently.Configure()
                .Database(SQLiteConfiguration.Standard.Driver<SqliteMonoDriver>().ConnectionString("Data Source=" + arquivo))
                .Mappings(m => m.FluentMappings.AddFromAssemblyOf<ParametroSistemaMap>())
                .BuildConfiguration();
            // Any column mapped to a type ending in (max) is given plain text before the schema is
            // created.
            foreach (var coluna in cfg.ClassMappings.SelectMany(c => c.Table.ColumnIterator).Where(c => c.SqlType != null && c.SqlType.EndsWith("(max)")))
                coluna.SqlType = "text";
            // Create(false, true) runs the creation script against the file without printing it.
            new SchemaExport(cfg).Create(false, true);
            fabrica = cfg.BuildSessionFactory();
            // SessionFactory keeps its factory in a non-public static field, so it is set by
            // reflection. Because this overwrites shared static state, the class belongs to a
            // named xUnit collection, whose members do not run in parallel with one another.
            typeof(SessionFactory).GetField("sessao", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, fabrica);
        }

        public void Dispose()
        {
            // The factory is disposed before its file is deleted.
            fabrica.Dispose();
            File.Delete(arquivo);
            if (Directory.Exists(pasta)) Directory.Delete(pasta, true);
        }

        /// <summary>
        /// Inserts each entity through one generic repository, disposed when the loop ends.
        /// </summary>
        static void Gravar<T>(params T[] entidades) where T : class
        {
            using (var repositorio = new RepositorioBase<T>())
                foreach (var entidade in entidades) repositorio.Inserir(entidade);
        }

        // What the parameters screen leaves: the court user, its password encrypted, the UG.
        static void GravarCredenciais()
        {
            // The password is encrypted with the same Criptografia key that
            // Criptografia_SenhaCifradaSoVoltaComAMesmaChave decrypts with.
            Gravar(new ParametroSistema { Grupo = 1, Chave = "Usuario", Valor = "12345678909" },
                   new ParametroSistema { Grupo = 1, Chave = "Senha", Valor = new Criptografia("").CriptografarDados("segredo") },
                   new ParametroSistema { Grupo = 2, Chave = "UGMunicipio", Valor = "10545" });
        }

        // Registrations of the period: property 1-01.02 and taxpayer 123 already accepted by the
        // court, property 1-01.09 not yet.
        static void GravarCadastrosDoBimestre()
        {
            // Both properties share type 1 and differ in inscription, street and number. Only the
            // first is marked Enviado, so it is the one a later launch can link to.
            var aceito = new Cadastro(1, "01.02", Data, 1, 300m, 100m, 2, 5000m, "RUA A", "10", 88010400, "01.02");
            aceito.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
            var imoveis = new LoteCadastroImobiliario(2024, 2);
            imoveis.AdicionarCadastroImobiliario(aceito);
            imoveis.AdicionarCadastroImobiliario(new Cadastro(1, "01.09", Data, 1, 300m, 100m, 2, 5000m, "RUA B", "20", 88010400, "01.09"));
            var contribuinte = new Contribuinte("123", Data, 1, 12345678909, "MARIA DA SILVA", 'S');
            contribuinte.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
            var contribuintes = new LoteCadastroContribuinte(2024, 2);
            contribuintes.AdicionarContribuinte(contribuinte);
            // Each lot is saved through its own repository, disposed right after.
            using (var repositorio = new LoteCadastroImobiliarioRepositorio()) repositorio.AtualizarOuSalvar(imoveis);
            using (var repositorio = new LoteCadastroContribuinteRepositorio()) repositorio.AtualizarOuSalvar(contribuintes);
        }

        static LancamentoCreditoTributarioDTO Lancamento(short tipoCredito, long nossoNumero, decimal valor, string inscricao = null, double? matricula = null)
        {
            // CodigoLancamento is derived from the nosso número, so 1001 gives code 1, the value
            // the collection test reads back. The callers set either inscricao or matricula, which
            // selects the registration the launch links to.
            return new LancamentoCreditoTributarioDTO
            {
                AnoLancamento = 2024, CodigoLancamento = nossoNumero - 1000, CodigoTipoCredito = tipoCredito, CodigoTipoOperacao = 1,
                DataLancamento = Data, AnoMesCompetencia = 202403, CodTipoCadastro = 1, NumeroInscricaoImobiliaria = inscricao,
                NumeroMatriculaContribuinte = matricula, ValorLancamento = valor, DataMovimento = Data, TipoHistorico = 1, NrSequencia = 1, NossoNumero = nossoNumero
            };
        }

        static void MarcarEnviado(long nossoNumero)
        {
            using (var repositorio = new LancamentoCreditoTributarioRepositorio())
            {
                // Single throws unless exactly one stored launch has that nosso número, so an
                // earlier lot build must have kept it.
                var lancamento = repositorio.ObterTodos().Single(l => l.NossoNumero == nossoNumero);
                // Enviado is the state that later reads treat as accepted by the court.
                lancamento.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
                repositorio.Atualizar(lancamento);
            }
        }

        string Relatorio(string prefixo)
        {
            // Reads the one file named prefix_*.txt in the 202402 subfolder of the report folder;
            // Single throws when there are none or several.
            return File.ReadAllText(Directory.GetFiles(Path.Combine(pasta, "202402"), prefixo + "_*.txt").Single());
        }

        [Fact]
        public void Parametros_SalvarAlteraPeloGrupoEChave_ListarEValidarVeemSoOsGruposPedidos()
        {
            // Group 2 also has a Usuario key, so the save has to match on group and key together.
            Gravar(new ParametroSistema { Grupo = 0, Chave = "Bairro", Valor = "" },
                   new ParametroSistema { Grupo = 1, Chave = "Usuario", Valor = "antigo" },
                   new ParametroSistema { Grupo = 2, Chave = "Usuario", Valor = "outro" });

            ParametroServico.SalvarParametros(new[] { new ParametroSistemaDTO { GRUPO = 1, CHAVE = "Usuario", VALOR = "12345678909" } });

            // Listing group 1 returns only the changed value, not the group-2 row with the same
            // key.
            Assert.Equal(new[] { "1:Usuario=12345678909" }, ParametroServico.ListarParametros(new List<short> { 1 }).Select(p => p.GRUPO + ":" + p.CHAVE + "=" + p.VALOR).ToArray());
            Assert.True(new ParametroSistemaIA().ValidarParametros(new List<short> { 1, 2 }));
            // The two lists differ only in group 0, whose one row has an empty value.
            Assert.False(new ParametroSistemaIA().ValidarParametros(new List<short> { 0, 1 }));
        }

        [Fact]
        public void Criptografia_SenhaCifradaSoVoltaComAMesmaChave()
        {
            string cifrada = new Criptografia("").CriptografarDados("segredo");

            Assert.NotEqual("segredo", cifrada);
            Assert.Equal("segredo", new Criptografia("").DescriptografarDados(cifrada));
            // A different key makes decryption throw a CryptographicException or a subclass, both
            // of which ThrowsAny accepts.
            Assert.ThrowsAny<System.Security.Cryptography.CryptographicException>(() => new Criptografia("outra").DescriptografarDados(cifrada));
        }

        // The tariff table is read once per process, so this is the only test that asks for a
        // credit type.
        [Fact]
        public void TipoCredito_TarifaDoTributoVenceANatureza_SenaoANaturezaDecide()
        {
            // The tariff is saved before any ObterTipoCredito call, because the table is read only
            // once.
            TarifaTributoServico.SalvarParametros(new[] { new TarifaTributoDTO { CODIGO_TIPO_CADASTRO = 1, CODIGO_TRIBUTO = 40 } });

            // Registration type 1 with tributo 40 matches the saved tariff and gives 9. Tributo 41
            // has no tariff, so the natureza decides: 11180111 gives 1, 11300011 gives 4 and
            // 11280011 gives 5, while the seven-digit 1118011 and 91180111 fall to 8.
            Assert.Equal(9, TipoCredito.ObterTipoCredito(1, 40, "11180111"));
            Assert.Equal(1, TipoCredito.ObterTipoCredito(1, 41, "11180111"));
            // Registration type 2 with tributo 40 misses the type-1 tariff and gets 2 from its
            // natureza.
            Assert.Equal(2, TipoCredito.ObterTipoCredito(2, 40, "71180141"));
            Assert.Equal(4, TipoCredito.ObterTipoCredito(1, 41, "11300011"));
            Assert.Equal(5, TipoCredito.ObterTipoCredito(1, 41, "11280011"));
            Assert.Equal(8, TipoCredito.ObterTipoCredito(1, 41, "1118011"));
            Assert.Equal(8, TipoCredito.ObterTipoCredito(1, 41, "91180111"));
        }

        [Theory]
        [InlineData(10, 1)]
        [InlineData(23, 6)]
        [InlineData(9, 11)]
        [InlineData(99, 11)]
        public void TipoBaixa_OperacaoDoARViraOTipoDeBaixaDoTCE(int operacao, byte tipoBaixa)
        {
            Assert.Equal(tipoBaixa, TipoBaixa.ConverteTipoBaixa(operacao));
        }

        [Fact]
        public void LogDescarte_GravaOQueOUsuarioDescartou()
        {
            LogDescarteServico.SalvarLog(new LogDescarteDTO { ANO = 2024, BIMESTRE = 2, CODIGO_USUARIO = 7, NOME_USUARIO = "ANA", DATA_HORA = Data });

            using (var repositorio = new LogDescarteRepositorio())
                Assert.Equal("2024/2 7 ANA", repositorio.ObterTodos().ToList().Select(l => l.Ano + "/" + l.Bimestre + " " + l.CodigoUsuario + " " + l.NomeUsuario).Single());
        }

        // IPTU goes only with a property the court has accepted, a fee with an accepted taxpayer;
        // a launch whose property is still pending is left out and its reason is reported.
        [Fact]
        public void Lancamentos_LoteLigaSoAosCadastrosAceitos_EOQueFaltaVaiAoRelatorioDeFalhas()
        {
            GravarCredenciais();
            GravarCadastrosDoBimestre();

            // Of the three launches, 1002 points to the property not yet accepted and is left out
            // of the lot; 1001 links by inscription and 1003 by taxpayer number.
            var lote = new LancamentoCreditoTributarioServico().ObterLoteLancamentoCreditoTributario(Bimestre, new[]
            {
                Lancamento(1, 1001, 150m, inscricao: "01.02"),
                Lancamento(1, 1002, 80m, inscricao: "01.09"),
                Lancamento(4, 1003, 20m, matricula: 123)
            });

            // The null-conditional access leaves an empty part for the absent registration, and
            // OrderBy makes the check independent of lot order.
            Assert.Equal(new[] { "1001:01.02:", "1003::123" }, lote.LancamentoCreditosTributarios
                .Select(l => l.NossoNumero + ":" + l.Cadastro?.NrInscricaoImobiliaria + ":" + l.Contribuinte?.NrMatriculaContribuinte).OrderBy(s => s).ToArray());
            // Passing Erro writes the failure report, which names the rejected property as type
            // and inscription, 1-01.09.
            new LancamentoCreditoTributarioServico().CriarArquivoRetorno(Bimestre, pasta, SituacaoEnvio.Erro);
            string relatorio = Relatorio("LancamentoCreditoTributarioFalhaEnvio");
            Assert.Contains("1-01.09", relatorio);
            Assert.Contains("Cadastro não localizado", relatorio);
        }

        // Read again: what the court accepted keeps its values; what is still pending is updated
        // and goes back to NaoEnviado. The success report lists only the accepted one.
        [Fact]
        public void Lancamentos_NovaLeituraPreservaOAceito_EAtualizaOPendente()
        {
            GravarCredenciais();
            GravarCadastrosDoBimestre();
            new LancamentoCreditoTributarioServico().ObterLoteLancamentoCreditoTributario(Bimestre, new[] { Lancamento(1, 1001, 150m, inscricao: "01.02"), Lancamento(4, 1003, 20m, matricula: 123) });
            // Only 1001 is marked accepted between the two reads.
            MarcarEnviado(1001);

            // The second read changes both values: 150 to 999 and 20 to 77.
            var lote = new LancamentoCreditoTributarioServico().ObterLoteLancamentoCreditoTributario(Bimestre, new[] { Lancamento(1, 1001, 999m, inscricao: "01.02"), Lancamento(4, 1003, 77m, matricula: 123) });

            // 1001 keeps 150 and Enviado, while 1003 takes 77 and is NaoEnviado; ToString("0")
            // drops the decimals so the strings can be compared.
            Assert.Equal(new[] { "1001:150:Enviado", "1003:77:NaoEnviado" }, lote.LancamentoCreditosTributarios
                .Select(l => l.NossoNumero + ":" + l.ValorLancamento.ToString("0") + ":" + l.SituacaoEnvio).OrderBy(s => s).ToArray());
            // Enviado selects the success report, in which 1003's taxpayer 123 does not appear.
            new LancamentoCreditoTributarioServico().CriarArquivoRetorno(Bimestre, pasta, SituacaoEnvio.Enviado);
            string relatorio = Relatorio("LancamentoCreditoTributarioSucesso");
            Assert.Contains("1-01.02", relatorio);
            Assert.DoesNotContain("123", relatorio);
        }

        // A collection entry goes with the accepted launch of the year that has its key; one
        // whose launch is not found is reported by its nosso número.
        [Fact]
        public void DiarioArrecadacao_LigaAoLancamentoAceito_ESemLancamentoRegistraMensagem()
        {
            GravarCredenciais();
            GravarCadastrosDoBimestre();
            new LancamentoCreditoTributarioServico().ObterLoteLancamentoCreditoTributario(Bimestre, new[] { Lancamento(1, 1001, 150m, inscricao: "01.02") });
            MarcarEnviado(1001);
            // Builds a collection entry whose launch and reversal keys carry the given nosso
            // número; only codigo and nossoNumero vary between calls.
            Func<long, long, DiarioArrecadacaoDTO> diario = (codigo, nossoNumero) => new DiarioArrecadacaoDTO
            {
                AnoCodigoSequencial = 2024, CodigoSequencial = codigo, DataOperacao = Data, TipoArrecadacao = 1, CodigoEspecificacaoReceita = 1112, ValorCreditoTributario = 150m,
                LancCodigoTipoCredito = 1, LancCodigoOperacao = 1, LancNossoNumero = nossoNumero, LancDataMovimento = Data, LancTipoHistorico = 1, LancNrSequencia = 1,
                EstornoNossoNumero = nossoNumero, EstornoDataMovimento = Data, EstornoTipoHistorico = 1, EstornoNrSequencia = 1
            };

            // Entry 2 points to 9999, for which no launch was stored.
            var lote = new DiarioArrecadacaoServico().ObterLoteDiarioArrecadacao(Bimestre, new[] { diario(1, 1001), diario(2, 9999) });

            // Only entry 1 is kept, linked to the launch with code 1, derived from nosso número
            // 1001.
            Assert.Equal(new[] { "1:1" }, lote.Diarios.Select(d => d.CodigoSequencial + ":" + d.LancamentoCreditoTributario.CodigoLancamento).ToArray());
            // The missing launch is recorded as a message for the bimester rather than raised as
            // an exception.
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
                Assert.StartsWith("Lançamento não encontrado. NN: 9999", repositorio.ObterPorBimestre(Bimestre).Single().Descricao);
        }
    }
}
