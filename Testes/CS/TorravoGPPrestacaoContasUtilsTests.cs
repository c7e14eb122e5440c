/*
 * Tests, run with xUnit, that fix the expected behaviour of the accountability utility library:
 * key and content strings for logical removal, chains of critique nodes and the window listing
 * them, TXT layout output, the IoC container that state modules install into, zip packaging, and
 * validation, formatting and regex rules. The critique nodes of one chain share the list given to
 * their constructors, and ControllerTeste keeps a static list that collects both runs of the
 * container test.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using SimpleInjector;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.CampoAttribute;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Enum;
using Torravo.GP.PrestacaoContas.Utils.BaixaLogica.Modelo;
using Torravo.GP.PrestacaoContas.Utils.Container;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout.txt;
using Xunit;
using BaixaLogicaGP = Torravo.GP.PrestacaoContas.Utils.BaixaLogica.BaixaLogica;

namespace Testes.PrestacaoContasUtils
{
    /// <summary>A layout as the state modules write them: already formatted values.</summary>
    public class LayoutServidorTeste
    {
        /// <summary>
        /// Only the two CampoChave properties form the key, in declaration order, so the test
        /// expects 52998224725|45 while NmServidor appears only in the content.
        /// </summary>
        [CampoChave]
        public string NrCpf { get; set; }
        [CampoChave]
        public int NrMatricula { get; set; }
        public string NmServidor { get; set; }
    }

    public class BaixaLogicaTests
    {
        [Fact]
        public void ChaveSaiDosCamposMarcadosEConteudoDeTodos()
        {
            var servidor = new LayoutServidorTeste { NrCpf = "52998224725", NrMatricula = 45, NmServidor = "ANA" };
            // Same key with the name cleared: the key must not change, and the null name keeps its
            // slot as an empty last field.
            var renomeado = new LayoutServidorTeste { NrCpf = "52998224725", NrMatricula = 45, NmServidor = null };

            Assert.Equal("52998224725|45", CamposBaixaLogica.BuscarChave(servidor));
            Assert.Equal("52998224725|45|ANA", CamposBaixaLogica.BuscarConteudo(servidor));
            Assert.Equal(CamposBaixaLogica.BuscarChave(servidor), CamposBaixaLogica.BuscarChave(renomeado));
            Assert.Equal("52998224725|45|", CamposBaixaLogica.BuscarConteudo(renomeado));
        }

        [Fact]
        public void SemDadosDaCompetenciaAnteriorNaoDecideEnvio()
        {
            // The connection is only constructed; Assert.Throws<Exception> passes only for that
            // exact type, raised when no previous-competência data is available.
            var baixaLogica = new BaixaLogicaGP(new OdbcConnection("DSN=TCE"));
            var dados = new BaixaLogicaDadosModelo { TipoDado = TipoDadoBaixaLogicaDados.Servidor, DsChave = "1", DsConteudo = "x" };

            var erro = Assert.Throws<Exception>(() => baixaLogica.PodeEnviarDadoParaArquivo(dados));
            Assert.Contains("competência anterior", erro.Message);
        }
    }

    public class CriticaTests
    {
        /// <summary>
        /// Adds a line-numbered critique for a null or empty item, then always hands the item on.
        /// </summary>
        private class VazioNode : CriticaNode<string>
        {
            public VazioNode(IList<CamposCritica> criticas) : base("Servidor", criticas) { }

            public override void Processar(string item, int linha)
            {
                if (string.IsNullOrEmpty(item))
                    AdicionaCritica("Linha = " + linha + " vazio");
                base.Processar(item, linha);
            }
        }

        /// <summary>
        /// Null counts as length 0; an item under 3 characters gets an impeditive critique with a
        /// tutorial path and is not handed on.
        /// </summary>
        private class TamanhoNode : CriticaNode<string>
        {
            public TamanhoNode(IList<CamposCritica> criticas) : base("Servidor", criticas) { }

            public override void Processar(string item, int linha)
            {
                if ((item ?? "").Length < 3)
                    AdicionaCritica("curto", "SAGRES>Tabelas", true);
                // Ends the chain for short items.
                if ((item ?? "").Length >= 3)
                    base.Processar(item, linha);
            }

            /// <summary>
            /// Without a line number the length check is skipped: it only records sem linha and
            /// hands the item on.
            /// </summary>
            public override void Processar(string item)
            {
                AdicionaCritica("sem linha");
                base.Processar(item);
            }
        }

        private class FimNode : CriticaNode<string>
        {
            public FimNode(IList<CamposCritica> criticas) : base("Servidor", criticas) { }

            public override void Processar(string item, int linha)
            {
                AdicionaCritica("fim " + item);
                base.Processar(item, linha);
            }

            public override void Processar(string item)
            {
                AdicionaCritica("fim " + item);
                base.Processar(item);
            }
        }

        [Fact]
        public void CadeiaJuntaCriticasNaOrdemEParaOndeUmNoNaoRepassa()
        {
            var criticas = new List<CamposCritica>();
            var cadeia = new VazioNode(criticas);
            // The expected order holds only if SetNext returns the node it was given, building
            // Vazio → Tamanho → Fim.
            cadeia.SetNext(new TamanhoNode(criticas)).SetNext(new FimNode(criticas));

            // Trace: the empty item yields Linha = 1 vazio and curto, then stops; abcd reaches
            // FimNode; x, sent without a line, yields sem linha and fim x.
            cadeia.Processar("", 1);
            cadeia.Processar("abcd", 2);
            cadeia.Processar("x");

            Assert.Equal(new[] { "Linha = 1 vazio", "curto", "fim abcd", "sem linha", "fim x" }, criticas.Select(c => c.Mensagem));
            Assert.All(criticas, c => Assert.Equal("Servidor", c.NomeArquivo));
            // Only curto was added with the impeditive flag.
            Assert.Equal(new[] { false, true, false, false, false }, criticas.Select(c => c.EhImpeditiva));
            Assert.Equal("SAGRES>Tabelas", criticas[1].Tutorial);
        }

        [Fact]
        public void VisualizadorMostraCadaCriticaNumaJanelaESoQuandoHa()
        {
            var criticas = new List<CamposCritica>
            {
                new CamposCritica { NomeArquivo = "Folha", Mensagem = "Não possui dados", EhImpeditiva = true },
                new CamposCritica { NomeArquivo = "Servidor", Mensagem = "CPF inválido", Tutorial = "Informe um CPF válido" }
            };
            var linhas = new List<string>();
            Exception falha = null;

            // Empty lists open no window, so this returns at once.
            new VisualizarCritica().Imprime(new List<CamposCritica>());

            // Windows Forms needs an STA thread, and the call blocks until its window closes, so
            // it runs apart; an exception is kept in falha for the assert.
            var tela = new Thread(() =>
            {
                try { new VisualizarCritica().ImprimeCriticasImpeditivas(criticas); }
                catch (Exception e) { falha = e; }
            });
            tela.SetApartmentState(ApartmentState.STA);
            tela.Start();

            Form janela = null;
            // Polls every 50 ms, up to about 10 s, for the window by title, stopping early if the
            // thread has ended.
            for (int i = 0; i < 200 && janela == null && tela.IsAlive; i++)
            {
                Thread.Sleep(50);
                janela = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == VisualizarCritica.TituloImpeditivas);
            }

            Assert.NotNull(janela);
            // The form belongs to the other thread, so the grid is read and the form closed
            // through Invoke.
            janela.Invoke(new Action(() =>
            {
                var grade = (DataGridView)janela.Controls["grdCriticas"];
                foreach (DataGridViewRow linha in grade.Rows)
                    linhas.Add(string.Join(";", linha.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value))));
                janela.Close();
            }));
            Assert.True(tela.Join(10000));
            Assert.Null(falha);
            Assert.Equal(new[] { "Folha;Não possui dados;;Sim", "Servidor;CPF inválido;Informe um CPF válido;Não" }, linhas);
        }
    }

    public class GerarLayoutTests
    {
        [Fact]
        public void CadaObjetoViraUmaLinhaComOsCamposNaOrdemDoLayout()
        {
            var layout = new[]
            {
                new LayoutServidorTeste { NrCpf = "52998224725", NrMatricula = 45, NmServidor = "ANA" },
                new LayoutServidorTeste { NrCpf = "11144477735", NrMatricula = 7 }
            };

            string texto = new GerarTXT().ObterArquivoDeLayoutSerializado(layout);

            // Fields in layout order joined by space-pipe-space, each line closed by a space, a
            // literal backslash-n and a real CRLF; the null name leaves two spaces before the
            // backslash.
            Assert.Equal("52998224725 | 45 | ANA \\n\r\n11144477735 | 7 |  \\n\r\n", texto);
            Assert.Equal("", new GerarTXT().ObterArquivoDeLayoutSerializado(new LayoutServidorTeste[0]));
        }
    }

    public class ContainerTests
    {
        /// <summary>
        /// Records Arquivo, the never-set Ausente (expected to read as empty) and the concrete
        /// service types injected, in a static list that outlives each container.
        /// </summary>
        public class ControllerTeste : IController
        {
            public static readonly List<string> Processados = new List<string>();
            private readonly IContainerGP _config;
            private readonly IVisualizarCritica _visualizar;
            private readonly IZip _zip;

            public ControllerTeste(IContainerGP config, IVisualizarCritica visualizar, IZip zip)
            {
                _config = config;
                _visualizar = visualizar;
                _zip = zip;
            }

            public void Processar()
            {
                Processados.Add(_config.GetData<string>("Arquivo") + "/" + _config.GetData<string>("Ausente") + "/" + _visualizar.GetType().Name + "/" + _zip.GetType().Name);
            }
        }

        /// <summary>
        /// Registers only the run's configuration and the controller, so IVisualizarCritica and
        /// IZip must come from IoC itself; Verify fails at once if a dependency cannot be built.
        /// </summary>
        public class InstallerTeste : IIoCInstaller
        {
            public void Install(SimpleInjector.Container container, IContainerGP configContainer)
            {
                container.RegisterInstance<IContainerGP>(configContainer);
                container.Register<IController, ControllerTeste>();
                container.Verify();
            }
        }

        [Fact]
        public void ModuloDoEstadoUsaOsServicosComunsEOutraExecucaoReinstala()
        {
            // Built once, installed per file: the second run must see Arquivo = Folha, not the
            // first run's configuration.
            IoC.BuildContainer();
            foreach (var arquivo in new[] { "Inscritos", "Folha" })
            {
                var config = new ContainerGP();
                config.SetData("Estado", "PR");
                config.SetData("Arquivo", arquivo);

                IoC.Install(new InstallerTeste(), config);
                IoC.GetInstance<IController>().Processar();
            }

            Assert.Equal(new[] { "Inscritos//VisualizarCritica/Zip", "Folha//VisualizarCritica/Zip" }, ControllerTeste.Processados);
        }
    }

    public class ZipTests
    {
        [Fact]
        public void CompactaCadaArquivoDaExtensaoETrocaEntradaRepetida()
        {
            string dir = Path.Combine(Path.GetTempPath(), "pc144_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "Folha.csv"), "1 | 2 \\n");
            File.WriteAllText(Path.Combine(dir, "leia.txt"), "x");
            var zip = new Zip();

            // Expected to write Folha.zip holding only Folha.csv; leia.txt has another extension.
            zip.Compress(dir, ".csv");
            zip.AddEntry(Path.Combine(dir, "Pacote.zip"), "Cargo.xml", "<Cargo>1</Cargo>");
            // The same entry name again must replace the first, leaving one Cargo.xml with the
            // later text.
            zip.AddEntry(Path.Combine(dir, "Pacote.zip"), "Cargo.xml", "<Cargo>Ação</Cargo>");
            zip.AddFiles(Path.Combine(dir, "Pacote.zip"), Path.Combine(dir, "leia.txt"));

            Assert.Equal(new[] { "Folha.csv", "Folha.zip", "leia.txt", "Pacote.zip" }, Directory.GetFiles(dir).Select(Path.GetFileName).OrderBy(n => n));
            using (var folha = ZipFile.OpenRead(Path.Combine(dir, "Folha.zip")))
                Assert.Equal(new[] { "Folha.csv" }, folha.Entries.Select(e => e.FullName));
            using (var pacote = ZipFile.OpenRead(Path.Combine(dir, "Pacote.zip")))
            {
                Assert.Equal(new[] { "Cargo.xml", "leia.txt" }, pacote.Entries.Select(e => e.FullName).OrderBy(n => n));
                // Read as code page 1252, so Ação round-trips only if it was stored in that
                // encoding.
                using (var leitor = new StreamReader(pacote.GetEntry("Cargo.xml").Open(), System.Text.Encoding.GetEncoding(1252)))
                    Assert.Equal("<Cargo>Ação</Cargo>", leitor.ReadToEnd());
            }
            Directory.Delete(dir, true);
        }
    }

    public class RegrasTests
    {
        [Theory]
        [InlineData("529.982.247-25", true)]
        [InlineData("52998224725", true)]
        [InlineData("52998224726", false)]
        [InlineData("111.111.111-11", false)]
        [InlineData("5299822472", false)]
        [InlineData("", false)]
        [InlineData(null, false)]
        public void ValidaCpf(string cpf, bool valido)
        {
            // 52998224725: weights 10..2 on nine digits sum to 295, remainder 9, 11 − 9 = 2;
            // weights 11..2 on ten sum to 347, remainder 6, 11 − 6 = 5. 11111111111 also passes
            // that arithmetic, so rejecting it takes a further check.
            Assert.Equal(valido, ValidaCPF.IsCpf(cpf));
        }

        [Theory]
        [InlineData("12056412545", true)]
        [InlineData("12056412546", false)]
        [InlineData("120.56412.54-5", false)]
        [InlineData("1205641254", false)]
        [InlineData(null, false)]
        public void ValidaPisPasep(string pis, bool valido)
        {
            // 12056412545: weights 3,2,9,8,7,6,5,4,3,2 sum to 149, remainder 6, 11 − 6 = 5. Unlike
            // the CPF, the masked form is expected to fail.
            Assert.Equal(valido, ValidaPIS.ValidaPis.IsPis(pis));
        }

        [Fact]
        public void FormataCpfEEditalEFimDoMes()
        {
            Assert.Equal("01234567890", Formatar.FormataCPF("1234567890"));
            Assert.Equal("529.982.247-25", Formatar.AplicaMascaraCPF("52998224725"));
            // A 10-digit CPF gets a leading zero before the mask; a 12-digit value comes back as
            // given.
            Assert.Equal("012.345.678-90", Formatar.AplicaMascaraCPF("1234567890"));
            Assert.Equal("123456789012", Formatar.AplicaMascaraCPF("123456789012"));
            // 12019 splits into edital 1 and year 2019, the year being the last four digits.
            Assert.Equal("1", Formatar.BuscarNroEditalConcursoPublico(12019));
            Assert.Equal("2019", Formatar.BuscarAnoEditalConcursoPublico(12019));
            // 2024 is a leap year, so February ends on the 29th, and the time of day is expected
            // to be dropped.
            Assert.Equal(new DateTime(2024, 2, 29), Data.BuscarDataUltimoDiaMes(new DateTime(2024, 2, 15, 10, 30, 0)));
            Assert.False(Data.EhDataValida(DateTime.MinValue));
            Assert.True(Data.EhMenorOuIgualDataAtual(DateTime.Now));
        }

        [Theory]
        [InlineData(Regexs.S_ou_N_ou_vazio, "", true)]
        [InlineData(Regexs.S_ou_N_ou_vazio, "NA", false)]
        [InlineData(Regexs.DataDDMMYYYY, "31-12-2012", true)]
        [InlineData(Regexs.DataDDMMYYYY, "2012-12-31", false)]
        [InlineData(Regexs.Agencia_Conta_Ou_Vazio, "123-x", true)]
        [InlineData(Regexs.Letras_E_Numeros_Sem_Zeros_A_Esquerda_Ou_Vazio, "012", false)]
        public void ExpressoesDosCamposDoLayout(string padrao, string valor, bool aceita)
        {
            // Regex.IsMatch matches anywhere in the value, so a pattern accepting the empty string
            // yet rejecting NA must be anchored; 012 fails for its leading zero.
            Assert.Equal(aceita, Regex.IsMatch(valor, padrao));
        }
    }
}
