/*
 * Covers the Pernambuco module from record to file. Cargo records pass through ConversorCargo into
 * layout items, GeraXMLPernambuco serializes them under a named root, and XSDValidator checks the
 * text against XSDCargo. The cargo critique generator and the career-history converter are tested
 * on single records. IoCInstaller is checked for the controller and file list it registers for
 * monthly and correction modes. A full correction run then combines the installer's converter and
 * critique facades with a repository that returns no rows and a Saida that records what reaches
 * the viewer and the zip.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Torravo.GP.PrestacaoContas;
using Torravo.GP.PrestacaoContas.PE;
using Torravo.GP.PrestacaoContas.PE.BaixaLogica;
using Torravo.GP.PrestacaoContas.PE.Conversor;
using Torravo.GP.PrestacaoContas.PE.Conversor.Cargo;
using Torravo.GP.PrestacaoContas.PE.Conversor.HistoricoFuncional;
using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Criticas.Cargo;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.PE.Repositorio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Container;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Xunit;

namespace Testes.PrestacaoContasPE
{
    public class ArquivoCargoTests
    {
        /// <summary>
        /// The defaults form a record that passes the schema, which is why the first theory case
        /// expects no errors; the parameters let a case break only schooling or the law text.
        /// </summary>
        private static CargoDominio Cargo(Enums.EscolaridadePE escolaridade = Enums.EscolaridadePE.Ensinomedio, string lei = "Lei 12/2010")
        {
            return new CargoDominio { cdEmpresa = 1, cdCargo = "45", CodigoCargo = "00120045", Nome = "AUXILIAR", Escolaridade = escolaridade, CargaHoraria = 40, CBOCodigo = "411010", LeiCriacao = lei };
        }

        /// <summary>
        /// Converts the records, wraps them in a layout with version "12" and unit code "000123",
        /// serializes with root Cargo and item element ItemCargo, and returns only the XML text.
        /// </summary>
        private static string XmlCargo(params CargoDominio[] cargos)
        {
            var itens = new ConversorCargo().Converter(cargos).ToList();
            return new GeraXMLPernambuco().ObterArquivoXMLSerializado(new LayoutArquivoXML<CargoLayout>("12", "000123", itens), "Cargo", "ItemCargo").Conteudo;
        }

        [Fact]
        public void CargoViraItemDoArquivoXmlComNomeDaRaiz()
        {
            var semNome = Cargo();
            // A name of only whitespace, so the item below lacks a Nome element.
            semNome.Nome = " ";
            var itens = new ConversorCargo().Converter(new[] { semNome }).ToList();

            var arquivo = new GeraXMLPernambuco().ObterArquivoXMLSerializado(new LayoutArquivoXML<CargoLayout>("12", "000123", itens), "Cargo", "ItemCargo");

            // The file name is the root name plus ".xml".
            Assert.Equal("Cargo.xml", arquivo.Nome);
            Assert.StartsWith("<?xml version=\"1.0\" encoding=\"ISO-8859-1\"?>", arquivo.Conteudo);
            var raiz = XDocument.Parse(arquivo.Conteudo).Root;
            // Root children in order: the layout version, the unit code, then one element per
            // item.
            Assert.Equal(new[] { "VersaoLayout", "CodigoUJ", "ItemCargo" }, raiz.Elements().Select(e => e.Name.LocalName));
            // The blank name is left out of the item; the schooling goes as its TCE-PE code.
            var item = raiz.Element("ItemCargo");
            Assert.Equal(new[] { "CodigoCargo", "Escolaridade", "CargaHoraria", "CBOCodigo", "LeiCriacao" }, item.Elements().Select(e => e.Name.LocalName));
            // Ensinomedio is written as "3".
            Assert.Equal("3", item.Element("Escolaridade").Value);
        }

        /// <summary>
        /// Each case puts a valid cargo first and varies the second: no change, schooling 9
        /// (outside the enum), or a 256-character law where 255 passes.
        /// </summary>
        [Theory]
        [InlineData(Enums.EscolaridadePE.Ensinomedio, 255, 0)]
        [InlineData((Enums.EscolaridadePE)9, 255, 1)]
        [InlineData(Enums.EscolaridadePE.Ensinomedio, 256, 1)]
        public void EsquemaDoTceRecusaCampoForaDoLayout(Enums.EscolaridadePE escolaridade, int tamanhoLei, int errosEsperados)
        {
            var xml = XmlCargo(Cargo(), Cargo(escolaridade, new string('L', tamanhoLei)));

            var criticas = new XSDValidator().ObterCriticasXSD(xml, XSDFiles.XSDCargo);

            Assert.Equal(errosEsperados, criticas.Count);
            // Every schema critique is named after the Cargo file, tagged "XSD" and blocking.
            Assert.All(criticas, c => { Assert.Equal("Cargo", c.NomeArquivo); Assert.Equal("XSD", c.Tag); Assert.True(c.EhImpeditiva); });
        }

        [Fact]
        public void CriticasDoCargoRecusamSoORegistroRuim()
        {
            // A nine-digit code, schooling 9, and no name, CBO or other fields.
            var ruim = new CargoDominio { cdEmpresa = 1, cdCargo = "77", CodigoCargo = "123456789", Escolaridade = (Enums.EscolaridadePE)9 };

            var criticas = new GerarCriticasCargo(null).GerarCriticas(new[] { Cargo(), ruim });

            // Two layout annotations (code length, schooling pattern) and six chain nodes.
            Assert.Equal(8, criticas.Count);
            // All eight critiques refer to cargo 77, so the valid record produced none; the
            // company shows as "0001" and the name after the slash is empty.
            Assert.All(criticas, c => Assert.EndsWith("(Empresa: 0001 / Código/Nome Cargo: 77/).", c.Mensagem));
            Assert.Contains(criticas, c => c.Mensagem.StartsWith("\"Nome do Cargo\" está em branco."));
            Assert.Contains(criticas, c => c.Mensagem.StartsWith("\"Código CBO do Cargo\" deve ser informado."));
        }
    }

    public class HistoricoFuncionalTests
    {
        /// <summary>
        /// Each case gives movement type, act type, and the layout fields expected non-null, listed
        /// in the dictionary's order below.
        /// </summary>
        [Theory]
        [InlineData(Enums.TipoMovimentacaoPE.Entrada, Enums.TipoAtoPessoalPE.AdmissaoCargoEfetivoVitalicio, "ClasseNivelFaixa RegimePrevidenciario RegimeTrabalho Lotacao")]
        [InlineData(Enums.TipoMovimentacaoPE.Outros, Enums.TipoAtoPessoalPE.Promocao, "ClasseNivelFaixa")]
        [InlineData(Enums.TipoMovimentacaoPE.Outros, Enums.TipoAtoPessoalPE.MudancaLotacao, "Lotacao")]
        [InlineData(Enums.TipoMovimentacaoPE.Saida, Enums.TipoAtoPessoalPE.Falecimento, "DataObito")]
        [InlineData(Enums.TipoMovimentacaoPE.Entrada, Enums.TipoAtoPessoalPE.EntradaAposentadoria, "ClasseNivelFaixa RegimePrevidenciario RegimeTrabalho Lotacao MotivoInativacao")]
        public void AtoPreencheSoOsCamposQueMuda(Enums.TipoMovimentacaoPE movimentacao, Enums.TipoAtoPessoalPE ato, string camposPreenchidos)
        {
            // Every source field is filled, so any null in the layout comes from the converter
            // leaving that field out for this act.
            var evento = new HistoricoFuncionalDominio
            {
                TipoMovimentacao = movimentacao, TipoAtoPessoal = ato, ClasseNivelFaixa = "0100250307", Lotacao = "00010015",
                DataAdmissao = new DateTime(2010, 5, 3), DataMovimentacao = new DateTime(2024, 3, 10), DataObito = new DateTime(2024, 3, 9)
            };

            var layout = ConversorHistoricoFuncional.ConverterHistoricoFuncional(evento);

            var campos = new Dictionary<string, string>
            {
                { "ClasseNivelFaixa", layout.ClasseNivelFaixa }, { "RegimePrevidenciario", layout.RegimePrevidenciario },
                { "RegimeTrabalho", layout.RegimeTrabalho }, { "Lotacao", layout.Lotacao }, { "MotivoInativacao", layout.MotivoInativacao },
                { "DataObito", layout.DataObito }, { "OrigemUG", layout.OrigemUG }, { "OrigemMatricula", layout.OrigemMatricula }
            };
            // Keeps only non-null fields and joins their names, for comparison with the expected
            // string of the case.
            Assert.Equal(camposPreenchidos, string.Join(" ", campos.Where(c => c.Value != null).Select(c => c.Key)));
            // The movement date is written as year-month-day.
            Assert.Equal("2024-03-10", layout.DataMovimentacao);
        }
    }

    public class GeracaoPernambucoTests
    {
        /// <summary>
        /// TipoGeracao "0" or "1" chooses the mode; ArquivosGerar is a semicolon list that begins
        /// with the state.
        /// </summary>
        private static ContainerGP Configuracao(string tipoGeracao, string arquivos)
        {
            var config = new ContainerGP();
            config.SetData("ConnectionString", "DSN=GP");
            config.SetData("Estado", "PE");
            config.SetData("Diretorio", Path.GetTempPath());
            config.SetData("DataReferencia", "2024-03-01");
            config.SetData("CodigoEmpresa", "1");
            config.SetData("TipoGeracao", tipoGeracao);
            config.SetData("ArquivosGerar", arquivos);
            return config;
        }

        private static SimpleInjector.Container Instalar(ContainerGP config)
        {
            // The shared services that IoC.BuildContainer registers before a state module.
            var container = new SimpleInjector.Container();
            container.Register<IVisualizarCritica, VisualizarCritica>();
            container.Register<IZip, Zip>();
            // The installer reads the ContainerGP settings and registers the Pernambuco services
            // on top of the two above.
            new IoCInstaller().Install(container, config);
            return container;
        }

        /// <summary>
        /// Mode "0" keeps the requested names; mode "1" appends "Correcao" to each; the leading
        /// "PE" entry never appears in the list.
        /// </summary>
        [Theory]
        [InlineData("0", Enums.TipoGeracaoPE.Mensal, "Cargo Vinculo")]
        [InlineData("1", Enums.TipoGeracaoPE.Correcao, "CargoCorrecao VinculoCorrecao")]
        public void InstaladorDoEstadoMontaOControladorEOsArquivosDoModo(string tipo, Enums.TipoGeracaoPE esperado, string arquivos)
        {
            var container = Instalar(Configuracao(tipo, "PE;Cargo;Vinculo"));

            Assert.IsType<PernambucoController>(container.GetInstance<IController>());
            var parametros = container.GetInstance<IParametrosPernambuco>();
            Assert.Equal(esperado, parametros.TipoGeracao);
            Assert.Equal(arquivos, string.Join(" ", parametros.ArquivosGerar));
        }

        /// <summary>
        /// Fixed values the service reads directly; the destination, file list and mode are set per
        /// test.
        /// </summary>
        private class Parametros : IParametrosPernambuco
        {
            public string ConnectionString { get; set; }
            public string UF { get { return "PE"; } }
            public string DiretorioDestino { get; set; }
            public DateTime DataReferencia { get { return new DateTime(2024, 3, 1); } }
            public List<string> ArquivosGerar { get; set; }
            public List<EmpresasAgrupadasDominio> EmpresasAgrupadas { get { return new List<EmpresasAgrupadasDominio>(); } }
            public string CodigoEmpresa { get { return "1"; } }
            public string VersaoLayout { get { return "12"; } }
            public string CodigoUJ { get { return "000123"; } }
            public bool ConcatenaEmpresa { get { return false; } }
            public Enums.TipoGeracaoPE TipoGeracao { get; set; }
        }

        // Records what the service hands to the viewer and the zip.
        private class Saida : IVisualizarCritica, IZip
        {
            public IList<CamposCritica> Criticas;
            public List<string> Entradas = new List<string>();
            public void ImprimeCriticasImpeditivas(IList<CamposCritica> lstCriticas) { Criticas = lstCriticas; }
            public void Imprime(IList<CamposCritica> lstCriticas) { Criticas = lstCriticas; }
            /// <summary>
            /// Records "zip:file" so the test can check both which archive and which entry.
            /// </summary>
            public void AddEntry(string zip, string nomeArquivo, string conteudo) { Entradas.Add(zip + ":" + nomeArquivo); }
            /// <summary>
            /// The remaining zip methods throw, so the test fails if the service uses any of them.
            /// </summary>
            public void Compress(string diretorio, string extensao) { throw new NotSupportedException(); }
            public void CreateZipFile(string pathWithName) { throw new NotSupportedException(); }
            public void CreateZipFile(string pathWithName, string[] filePathAndNames) { throw new NotSupportedException(); }
            public void AddFiles(string zipPathAndName, params string[] filePathAndNames) { throw new NotSupportedException(); }
            public void AddFile(string zipPathAndName, string filePathAndName) { throw new NotSupportedException(); }
        }

        // The GP database stands empty: every read returns no rows.
        private class RepositorioVazio : IRepositorioFacade
        {
            public IEnumerable<ServidorDominio> BuscarServidor() { return new ServidorDominio[0]; }
            public IEnumerable<VantagemDescontoDominio> BuscarVantagemDesconto() { return new VantagemDescontoDominio[0]; }
            public IEnumerable<ParametrosPernambucoDominio> BuscarEmpresasAgrupadas() { return new ParametrosPernambucoDominio[0]; }
            public IEnumerable<HistoricoFuncionalDominio> BuscarHistoricoFuncional() { return new HistoricoFuncionalDominio[0]; }
            public IEnumerable<HistoricoFuncionalCorrecaoDominio> BuscarHistoricoFuncionalCorrecao() { return new HistoricoFuncionalCorrecaoDominio[0]; }
            public IEnumerable<CargoDominio> BuscarCargo() { return new CargoDominio[0]; }
            public IEnumerable<ClasseNivelFaixaDominio> BuscarClasseNivelFaixa() { return new ClasseNivelFaixaDominio[0]; }
            public IEnumerable<ClasseNivelFaixaCorrecaoDominio> BuscarClasseNivelFaixaCorrecao() { return new ClasseNivelFaixaCorrecaoDominio[0]; }
            public IEnumerable<CodigoVantagemDescontoDominio> BuscarCodigoVantagemDesconto() { return new CodigoVantagemDescontoDominio[0]; }
            public IEnumerable<DependenteDominio> BuscarDependente() { return new DependenteDominio[0]; }
            public IEnumerable<DependenteCorrecaoDominio> BuscarDependenteCorrecao() { return new DependenteCorrecaoDominio[0]; }
            public IEnumerable<FolhaPagamentoDominio> BuscarFolhaPagamento() { return new FolhaPagamentoDominio[0]; }
            public IEnumerable<LotacaoDominio> BuscarLotacao() { return new LotacaoDominio[0]; }
            public IEnumerable<VinculoDominio> BuscarVinculo() { return new VinculoDominio[0]; }
            public IEnumerable<VinculoCorrecaoDominio> BuscarVinculoCorrecao() { return new VinculoCorrecaoDominio[0]; }
            public IEnumerable<HabilitacaoCalculoDominio> BuscarHabilitacaoCalculo() { return new HabilitacaoCalculoDominio[0]; }
        }

        [Fact]
        public void CorrecaoCompletaSalvaOsDezArquivosValidosEUmPacote()
        {
            // The ten file names of a full generation.
            var nomes = new[] { "Cargo", "ClasseNivelFaixa", "Lotacao", "Servidor", "Vinculo", "FolhaPagamento", "CodigoVantagemDesconto", "VantagemDesconto", "Dependente", "HistoricoFuncional" };
            var container = Instalar(Configuracao("1", "PE;" + string.Join(";", nomes)));
            var destino = Path.Combine(Path.GetTempPath(), "pe-" + Guid.NewGuid().ToString("N"));
            // The service receives the "Correcao" names and a fresh destination folder.
            var parametros = new Parametros { DiretorioDestino = destino, TipoGeracao = Enums.TipoGeracaoPE.Correcao, ArquivosGerar = nomes.Select(n => n + "Correcao").ToList() };
            var saida = new Saida();
            // Saida is passed as both viewer and zip so both kinds of output are recorded.
            var servico = new ServicoPernambuco(new RepositorioVazio(), container.GetInstance<IConversorFacade>(), container.GetInstance<IGerarCriticasFacade>(),
                                                new GeraXMLPernambuco(), saida, parametros, null, saida);

            servico.GerarArquivosXML();

            // Every correction file passes its schema, so no critique is shown.
            Assert.Empty(saida.Criticas);
            Assert.Equal(10, Directory.GetFiles(destino, "*.xml").Length);
            // Zip entries use the base name, such as "Cargo.xml", although the requested files
            // carry the "Correcao" suffix.
            Assert.Equal(nomes.Select(n => "000123RCPE0012.zip:" + n + ".xml").OrderBy(n => n), saida.Entradas.OrderBy(n => n));
            // Reached only when every assertion passes; on failure the folder stays in the temp
            // directory.
            Directory.Delete(destino, true);
        }
    }
}
