/*
 * Covers the Paraná module. ServicoParanaTests assembles ServicoParana from the real converters
 * and critique generators over a repository that answers only installation parameters and
 * inscritos. It checks the CSV and zip written for a good run, and that a blocking critique stops
 * the run before any folder is created. The other classes test the JSON parameters, the IoC
 * installer, the servidor, movimentação and folha converters on single records, and the critique
 * generators' messages, order and blocking flags.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using SimpleInjector;
using Torravo.GP.PrestacaoContas.PR;
using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Servidor;
using Torravo.GP.PrestacaoContas.PR.Conversor;
using Torravo.GP.PrestacaoContas.PR.Conversor.Folha;
using Torravo.GP.PrestacaoContas.PR.Conversor.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Conversor.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Conversor.Servidor;
using Torravo.GP.PrestacaoContas.PR.Criticas;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Dominio.Folha;
using Torravo.GP.PrestacaoContas.PR.Dominio.Inscritos;
using Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Dominio.Servidor;
using Torravo.GP.PrestacaoContas.PR.Repositorio;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Container;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout.txt;
using Xunit;
using Folha = Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSFolhaPgto;
using Hist = Torravo.GP.PrestacaoContas.PR.Dominio.ENUMSHistFunc;

namespace Testes.PrestacaoContasPR
{
    public class ServicoParanaTests : IDisposable
    {
        /// <summary>
        /// Only the two reads the Inscritos run needs are answered; every other read throws, so an
        /// unexpected query fails the test.
        /// </summary>
        private class RepositorioTeste : IRepositorioFacade
        {
            public List<ParametrosInstalacaoDominio> Parametros = new List<ParametrosInstalacaoDominio>();
            public List<InscritosDominio> Inscritos = new List<InscritosDominio>();
            public IEnumerable<ParametrosInstalacaoDominio> BuscarParametrosInstalacao() { return Parametros; }
            public IEnumerable<InscritosDominio> BuscarInscritos() { return Inscritos; }
            public IEnumerable<FolhaDominio> BuscarFolha() { throw new NotSupportedException(); }
            public IEnumerable<FolhaServidorDominio> BuscarFolhaServidor() { throw new NotSupportedException(); }
            public IEnumerable<FolhaVerbasDominio> BuscarFolhaVerbas() { throw new NotSupportedException(); }
            public IEnumerable<VerbaSIAPDominio> BuscarVerbasSIAP() { throw new NotSupportedException(); }
            public IEnumerable<ServidorDominio> BuscarServidores() { throw new NotSupportedException(); }
            public IEnumerable<MovimentacaoDominio> BuscarMovimentacao() { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Each list stays null until the service calls the matching method, which lets tests check
        /// that a method was never called.
        /// </summary>
        private class VisualizadorTeste : IVisualizarCritica
        {
            public IList<CamposCritica> Impeditivas;
            public IList<CamposCritica> Informativas;
            public void ImprimeCriticasImpeditivas(IList<CamposCritica> lstCriticas) { Impeditivas = lstCriticas; }
            public void Imprime(IList<CamposCritica> lstCriticas) { Informativas = lstCriticas; }
        }

        /// <summary>
        /// Not created here; the service creates it, and a blocked run must leave it absent, which
        /// is why Dispose checks that it exists.
        /// </summary>
        private readonly string _diretorio = Path.Combine(Path.GetTempPath(), "pr-" + Guid.NewGuid().ToString("N"));
        private readonly RepositorioTeste _repositorio = new RepositorioTeste();
        private readonly VisualizadorTeste _visualizador = new VisualizadorTeste();

        public void Dispose()
        {
            if (Directory.Exists(_diretorio))
                Directory.Delete(_diretorio, true);
        }

        /// <summary>
        /// Arquivo "Inscritos" is the generation these tests check; the same parameters object is
        /// shared by the critique generators and business-logic classes.
        /// </summary>
        private ServicoParana Montar()
        {
            var p = new ParametrosParana { Estado = "PR", Arquivo = "Inscritos", Diretorio = _diretorio };
            var conversor = new ConversorParanaFacade(new ConversorInscritos(), new ConversorFolha(), new ConversorFolhaServidor(),
                new ConversorFolhaVerbas(), new ConversorMovimentacao(), new ConversorServidor());
            var criticas = new GerarCriticasParanaFacade(new GerarCriticasParametrosInstalacao(), new GerarCriticasInscritos(),
                new GerarCriticasFolha(p), new GerarCriticasFolhaServidor(p), new GerarCriticasFolhaVerbas(p), new GerarCriticasVerbaSIAP(p),
                new GerarCriticasServidor(new ServidorBL(p), p), new GerarCriticaMovimentacao(new MovimentacaoBL(p), p));
            return new ServicoParana(_repositorio, conversor, criticas, new GerarTXT(), _visualizador, p,
                new MovimentacaoBL(p), new ServidorBL(p), new Zip());
        }

        /// <summary>
        /// Every field is valid except, possibly, the CPF; entity 77 matches the idPessoa the tests
        /// register.
        /// </summary>
        private static InscritosDominio Inscrito(string cpf, string nome)
        {
            return new InscritosDominio
            {
                CodigoNumeroAno = 12018, TipoSelecao = ENUMSAdmissao.TipoSelecao.Concurso,
                CodigoOpcaoCargoOferecido = "10-1", CPFInscrito = cpf, NomeInscrito = nome, EhPortadorDeficiencia = "N",
                EhAfrodescedente = "S", EhIndio = "N", CargoNaoPossuiInscritos = "N", CodigoEntidadeOrigem = 77
            };
        }

        [Fact]
        public void GerarInscritos_EscreveCsvCompactadoEMostraCriticasInformativas()
        {
            // idPessoa 77 is the entity that has its parameters set.
            _repositorio.Parametros.Add(new ParametrosInstalacaoDominio { idPessoa = 77 });
            // Only the second CPF fails the check, which produces the single informative critique
            // below.
            _repositorio.Inscritos.Add(Inscrito("52998224725", "ANA"));
            _repositorio.Inscritos.Add(Inscrito("12345678900", "BRUNO"));

            Montar().GerarArquivoTXT();

            var csv = File.ReadAllText(Path.Combine(_diretorio, "Inscritos.csv"));
            // Fields are joined by " | "; 12018 appears as "1 | 2018", and each line ends with a
            // literal backslash-n before CRLF.
            Assert.StartsWith("1 | 2018 | 1 | 10-1 | 52998224725 | ANA | N | S | N | N | 77 \\n\r\n", csv);
            // The zip holds just the CSV entry.
            using (var zip = ZipFile.OpenRead(Path.Combine(_diretorio, "Inscritos.zip")))
                Assert.Equal("Inscritos.csv", zip.Entries.Single().Name);
            Assert.Null(_visualizador.Impeditivas);
            var critica = Assert.Single(_visualizador.Informativas);
            Assert.Equal("Linha = 2 O campo \"CPF\" do inscrito \"BRUNO\" não se refere à um CPF válido.", critica.Mensagem);
        }

        [Fact]
        public void GerarInscritos_SemEntidadeParametrizadaNaoGeraArquivo()
        {
            // idPessoa 0 leaves the entity unset, which is a blocking critique.
            _repositorio.Parametros.Add(new ParametrosInstalacaoDominio { idPessoa = 0 });
            _repositorio.Inscritos.Add(Inscrito("52998224725", "ANA"));

            Montar().GerarArquivoTXT();

            var critica = Assert.Single(_visualizador.Impeditivas);
            Assert.Equal("Identificação da Entidade pública no TC não está parametrizada", critica.Mensagem);
            // The blocking critique ends the run before the folder is created and before any
            // informative critique is shown.
            Assert.False(Directory.Exists(_diretorio));
            Assert.Null(_visualizador.Informativas);
        }
    }

    public class ParametrosParanaTests
    {
        [Fact]
        public void LeOsParametrosComoOGPEscreve()
        {
            // The JSON uses single quotes and dd/MM/yyyy dates; DataDe and DataAte surface as
            // DataInicio and DataFim.
            var folha = new ParametrosParana { ParametrosJson = "{'FolhaParametros':{'TipoFolha':'2','DataDe':'01/03/2024','DataAte':'31/03/2024'}}" };
            var inscritos = new ParametrosParana { ParametrosJson = "{'InscritosParametros':{'CamposFiltroSql':[{'CdTipoConcurso':'1','CdNroAno':'32019'}]}}" };

            var parametrosFolha = folha.ObjetosParametros.FolhaParametros;
            Assert.Equal("2", parametrosFolha.TipoFolha);
            Assert.Equal(new DateTime(2024, 3, 1), parametrosFolha.DataInicio);
            Assert.Equal(new DateTime(2024, 3, 31), parametrosFolha.DataFim);
            var filtro = Assert.Single(inscritos.ObjetosParametros.InscritosParametros.CamposFiltroSql);
            // Numbers given as strings in the JSON come back as integers.
            Assert.Equal(1, filtro.CdTipoConcurso);
            Assert.Equal(32019, filtro.CdNroAno);
            // With no JSON, ObjetosParametros is still an object but its FolhaParametros is null.
            Assert.Null(new ParametrosParana().ObjetosParametros.FolhaParametros);
        }

        [Fact]
        public void InstaladorRegistraOControladorComAsConfiguracoesDoContainer()
        {
            // The same shared services that a full container registers before a state module.
            var container = new Container();
            container.Register<IVisualizarCritica, VisualizarCritica>();
            container.Register<IZip, Zip>();
            var config = new ContainerGP();
            config.SetData("ConnectionString", "DSN=GP");
            config.SetData("Estado", "PR");
            config.SetData("Arquivo", "Folha");
            config.SetData("Diretorio", "C:\\SIAP\\");

            // Copies the ConnectionString, Arquivo and Diretorio settings into the registered
            // IParametrosParana.
            new IoCInstaller().Install(container, config);

            Assert.IsType<ParanaController>(container.GetInstance<IController>());
            var parametros = container.GetInstance<IParametrosParana>();
            Assert.Equal("DSN=GP", parametros.ConnectionString);
            Assert.Equal("Folha", parametros.Arquivo);
            Assert.Equal("C:\\SIAP\\", parametros.Diretorio);
        }
    }

    public class ConversoresParanaTests
    {
        /// <summary>
        /// Cases: RGPS with bank 0 and no account, then a pension fund with bank 1 and an account.
        /// </summary>
        [Theory]
        [InlineData(Hist.TipoDeVinculo.RGPS, 0, "", "")]
        [InlineData(Hist.TipoDeVinculo.FundoPrevidenciario, 1, "S", "1")]
        public void ConverterServidor(Hist.TipoDeVinculo vinculo, int banco, string complementar, string idBanco)
        {
            var dominio = new ServidorDominio
            {
                NrCpf = "52998224725", NrMatricula = "12305", IdTipoVinculo = vinculo, IdBanco = (Hist.Banco)banco, FlComplementar = true,
                FlRecebimentoConta = banco != 0, NrPISPASEP = "", DtAdmissao = banco == 0 ? DateTime.MinValue : new DateTime(2014, 3, 5), NrProcessoAdmissao = 0
            };

            var layout = ConversorServidor.ConverterServidor(dominio);

            Assert.Equal(complementar, layout.FlComplementar);
            Assert.Equal(idBanco, layout.IdBanco);
            Assert.Equal(banco == 0 ? "N" : "S", layout.FlRecebimentoConta);
            Assert.Equal(banco == 0 ? "" : "05-03-2014", layout.DtAdmissao);
            // Process number 0 is written as "".
            Assert.Equal("", layout.NrProcessoAdmissao);
        }

        [Fact]
        public void ConverterMovimentacao_MatriculaCamposNaoInformadosEFuncaoDeEntidadeEspecial()
        {
            // Function code 10 and name "AGENTE" are set, but with this origin entity the
            // converter writes both blank.
            var movimento = new MovimentacaoDominio
            {
                IdEntidadeOrigem = 77, NrCpf = 1234567890, cdMatricula = 1234, sqContrato = 5,
                IdTipoSituacaoServidor = Hist.TipoDeSituacaoServidor.Ativo, IdTipoMovimentacaoFuncional = Hist.TipoMovimentacao.Cessao,
                IdEntidadeOrigemMovimentacao = 2147483600, CdControleFuncao = 10, NmFuncao = "AGENTE",
                NrNumero = "12/2015", NrAtoMovimentacao = "", DtInicioMovimentacao = new DateTime(2020, 2, 1)
            };

            var layout = new ConversorMovimentacao().Converter(new[] { movimento }).Single();

            // The CPF is padded on the left to 11 digits.
            Assert.Equal("01234567890", layout.nrCpf);
            // Matrícula 1234 followed by contract 5 padded to two digits gives "123405".
            Assert.Equal("123405", layout.nrMatricula);
            Assert.Equal("1", layout.idTipoMovimentacaoFuncional);
            Assert.Equal("", layout.idMovimentacaoOnus);
            Assert.Equal("", layout.cdControleFuncao);
            Assert.Equal("", layout.nmFuncao);
            Assert.Equal("01-02-2020", layout.dtInicioMovimentacao);
            Assert.Equal("", layout.dtObito);
            // The slash is removed: "12/2015" becomes "122015".
            Assert.Equal("122015", layout.nrNumero);
        }

        [Fact]
        public void ConverterFolha_ValoresEMatriculaDaFolha()
        {
            var verba = ConversorFolhaVerbas.ConverterFolhaVerba(new FolhaVerbasDominio
            {
                IdEntidadeOrigem = 77, NrCpf = 52998224725, NrMatricula = "12305", NovaMatricula = "A77",
                IdTipoSituacaoServidor = Folha.TipoDeSituacaoServidor.Ativo, CdControleVerba = 9, NmVerba = "SALARIO", VlVerba = 1234.5m, FlOperadorVerba = 'P'
            });
            var servidor = ConversorFolhaServidor.ConverterFolhaServidor(new FolhaServidorDominio
            {
                IdEntidadeOrigem = 77, NrCpf = 1234567890, NrMatricula = "12305", IdTipoSituacaoServidor = Folha.TipoDeSituacaoServidor.Inativo,
                NrPercentualPatronal = 22m, NrPercentualDescontoServidor = 11.5m, IdTipoVinculo = Folha.TipoDeVinculo.RGPS
            });

            // NovaMatricula "A77" replaces NrMatricula in the output.
            Assert.Equal("A77", verba.NrMatricula);
            // Values have two decimals with a dot: 1234.5 becomes "1234.50".
            Assert.Equal("1234.50", verba.vlVerba);
            Assert.Equal("P", verba.flOperadorVerba);
            Assert.Null(verba.nrEmpenho);
            Assert.Equal("01234567890", servidor.nrCpf);
            Assert.Equal("12305", servidor.nrMatricula);
            // An inactive servidor gets a blank active type.
            Assert.Equal("", servidor.idTipoAtivo);
            Assert.Equal("", servidor.cdControleFuncao);
            Assert.Equal("22.00", servidor.nrPercentualPatronal);
            Assert.Equal("11.50", servidor.nrPercentualDescontoServidor);
            // The folha RGPS vínculo is written as "7".
            Assert.Equal("7", servidor.idTipoVinculo);
        }
    }

    public class CriticasParanaTests
    {
        /// <summary>
        /// A valid record in which only the matrícula varies.
        /// </summary>
        private static FolhaServidorDominio ServidorFolha(string matricula)
        {
            return new FolhaServidorDominio
            {
                IdEntidadeOrigem = 77, NrCpf = 52998224725, NrMatricula = matricula, IdTipoSituacaoServidor = Folha.TipoDeSituacaoServidor.Ativo,
                IdTipoAtivo = Folha.TipoDeAtivo.EstatutarioEfetivo, CdControleFuncao = 10, NmFuncao = "AGENTE", DsLotacao = "SEDE",
                NrPercentualPatronal = 22, NrPercentualDescontoServidor = 11, IdTipoVinculo = Folha.TipoDeVinculo.RGPS
            };
        }

        [Fact]
        public void FolhaServidor_DuplicadosImpedemEAsRegrasDaMatriculaInformam()
        {
            // Two identical records with "12305" and a third whose matrícula "0A-1" breaks two
            // rules.
            var servidores = new[] { ServidorFolha("12305"), ServidorFolha("12305"), ServidorFolha("0A-1") };

            var criticas = new GerarCriticasFolhaServidor(new ParametrosParana()).GerarCriticasInformativas(servidores);

            Assert.Equal(3, criticas.Count);
            Assert.True(criticas[0].EhImpeditiva);
            // Duplication is reported once, with "Linha = 0" and the CPF formatted with dots and
            // dash, and it is the only blocking critique.
            Assert.Equal("Linha = 0 O conjunto Entidade, CPF, Matrícula, Tipo de Situação do Servidor deve ser único. Existem duplicações para o Servidor de CPF: 529.982.247-25", criticas[0].Mensagem);
            Assert.StartsWith("Linha = 3 Foi informado \"0A-1\" para o campo \"Número da Matrícula da Pessoa Paga\". Este campo deve conter apenas letras e números.", criticas[1].Mensagem);
            Assert.StartsWith("Linha = 3 Foi informado \"0A-1\" para o campo \"Número da Matrícula da Pessoa Paga\". Este campo não deve iniciar com 0.", criticas[2].Mensagem);
            Assert.False(criticas[1].EhImpeditiva);
        }

        [Fact]
        public void FolhaVerbas_VerbaSemControleImpedeAGeracao()
        {
            // Control code 0, a negative value and a lowercase operator, each producing its own
            // critique.
            var verba = new FolhaVerbasDominio
            {
                IdEntidadeOrigem = 77, NrCpf = 52998224725, NrMatricula = "12305", IdTipoSituacaoServidor = Folha.TipoDeSituacaoServidor.Ativo,
                CdControleVerba = 0, CdVerba = 15, NmVerba = "SALARIO", VlVerba = -1, FlOperadorVerba = 'p'
            };

            var criticas = new GerarCriticasFolhaVerbas(new ParametrosParana()).GerarCriticasInformativas(new[] { verba });

            // Only the missing control code blocks; the value and operator critiques are
            // informative and follow it in this order.
            Assert.Equal(new[] { true, false, false }, criticas.Select(c => c.EhImpeditiva));
            Assert.Equal("Linha = 1 O campo \"Código do Controle da Verba do Servidor\" deve ser informado para a verba 15 - SALARIO.", criticas[0].Mensagem);
            Assert.Equal("Linha = 1 O campo \"Valor da Verba\" ser negativo.", criticas[1].Mensagem);
            // The lowercase 'p' is rejected; only upper case passes.
            Assert.Equal("Linha = 1 Foi informado p para o campo \"Operador da Verba\", esse campo deve conter apenas 'P' ou 'N'.", criticas[2].Mensagem);
        }

        [Fact]
        public void Servidor_DuplicadosFormatoDoLayoutERegrasDeConta()
        {
            // A factory, so both calls produce equal but separate records that trigger the
            // duplication rules.
            Func<ServidorDominio> servidor = () => new ServidorDominio
            {
                IdEntidadeOrigem = 77, NrCpf = "52998224725", CdMatricula = 123, SqContrato = 5, NrMatricula = "12305",
                IdTipoSituacaoServidor = Hist.TipoDeSituacaoServidor.Pensionista, IdTipoVinculo = Hist.TipoDeVinculo.RGPS,
                NrCpfServidorOrigemPensao = "11144477735", NrMatriculaServidorOrigemPensao = "4501", DsAgencia = "12A", NrPISPASEP = "", TpCargo = 1
            };
            var p = new ParametrosParana();

            var criticas = new GerarCriticasServidor(new ServidorBL(p), p).GerarCriticasInformativas(new[] { servidor(), servidor() })
                .Select(c => c.Mensagem).ToList();

            // The CPF is formatted, and the matrícula is shown as CdMatricula and SqContrato,
            // "123-5".
            var dados = "(CPF Servidor: 529.982.247-25 / Matrícula: 123-5).";
            // First the two duplication critiques with "Linha = 0", then agency "12A" with a
            // letter other than X, then agency given without bank and account.
            Assert.Equal(new[]
            {
                "Linha = 0 O conjunto Entidade, CPF, Matrícula, Tipo de Situação do Servidor deve ser único. Existem duplicações para o Servidor de CPF: 529.982.247-25",
                "Linha = 0 O PIS/PASEP deve ser único por CPF. Existem duplicações para o servidor de CPF: 529.982.247-25",
                "Linha = 1 O campo \"Número da Agência\" deve conter apenas números, 'X' ou '-'. " + dados,
                "Quando o \"Número da Agência\" for informado, a \"Identificação do Banco\" e o \"Número da Conta\" também devem ser informados. " + dados,
            }, criticas.Take(4));
            // Six critiques in all; the last two are not checked here.
            Assert.Equal(6, criticas.Count);
        }

        [Fact]
        public void Inscritos_TipoDeSelecaoECargoSemInscritos()
        {
            // TipoSelecao is left unset, the no-inscritos flag is empty, and the name is 90
            // characters.
            var inscrito = new InscritosDominio
            {
                CodigoNumeroAno = 12018, CodigoOpcaoCargoOferecido = "10-1", CPFInscrito = "52998224725", NomeInscrito = new string('A', 90),
                CargoNaoPossuiInscritos = "", CodigoEntidadeOrigem = 77
            };

            var criticas = new GerarCriticasInscritos().GerarCriticasInformativas(new[] { inscrito }).Select(c => c.Mensagem).ToList();

            // An empty flag yields both the blank and the invalid critique.
            Assert.Equal(new[]
            {
                "Linha = 1 Valor do campo \"Tipo de Seleção\" informado para o processo 12018 está inválido. Deve ser informado Concurso ou TesteSeletivo",
                "Linha = 1 Valor do campo \"Cargo Sem Inscritos\" está em branco.",
                "Linha = 1 Valor do campo \"Cargo Sem Inscritos\" está inválido. Você deve informar \"S\" ou \"N\"",
            }, criticas);
            // Generating the critiques shortens the name in place to 80 characters.
            Assert.Equal(80, inscrito.NomeInscrito.Length);
        }

        [Fact]
        public void VerbasSIAP_SemVerbasOuSemCodigoDoTribunal()
        {
            // Folha parameters with DataDe 01/03/2024, which is the period named in the message
            // below.
            var p = new ParametrosParana { Arquivo = "Folha", ParametrosJson = "{'FolhaParametros':{'TipoFolha':'1','DataDe':'01/03/2024','DataAte':'31/03/2024'}}" };
            var gerador = new GerarCriticasVerbaSIAP(p);

            // An empty list gives one critique naming the period in current-culture short date
            // format.
            var semVerbas = Assert.Single(gerador.GerarCriticasImpeditivas(new List<VerbaSIAPDominio>()));
            var semCodigo = Assert.Single(gerador.GerarCriticasImpeditivas(new[] { new VerbaSIAPDominio { VerbaGP = 1, VerbaTC = 101 }, new VerbaSIAPDominio { VerbaGP = 15 } }));

            Assert.Equal("Não existem verbas parametrizadas para competência " + new DateTime(2024, 3, 1).ToString("d") + ".", semVerbas.Mensagem);
            Assert.Equal("Linha = 2 Verba 15 não foi parametrizada.", semCodigo.Mensagem);
        }
    }
}
