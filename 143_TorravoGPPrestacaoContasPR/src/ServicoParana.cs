/*
 * Produces one family of Paraná report files, chosen by the configured Arquivo value. Each path
 * runs in the same order: impeditive critiques are built and, if any exist, printed and the run
 * stops. Otherwise data is fetched through the repository facade, informative critiques are built,
 * the rows are converted to layout objects, serialized by IGeraLayout and written as CSV in the
 * pt-BR ANSI code page, then zipped. The informative critiques are printed last. The historical
 * path also passes servers and movements through the baixa lógica processors for the configured
 * period before writing.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Newtonsoft.Json.Bson;
using Torravo.GP.PrestacaoContas.PR.BaixaLogica;
using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.BaixaLogica.Servidor;
using Torravo.GP.PrestacaoContas.PR.Conversor;
using Torravo.GP.PrestacaoContas.PR.Criticas;
using Torravo.GP.PrestacaoContas.PR.Dominio;
using Torravo.GP.PrestacaoContas.PR.Layout.FolhaPagamento;
using Torravo.GP.PrestacaoContas.PR.Layout.Movimentacao;
using Torravo.GP.PrestacaoContas.PR.Layout.Servidor;
using Torravo.GP.PrestacaoContas.PR.Repositorio;
using Torravo.GP.PrestacaoContas.PR.Repositorio.Folha;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout;
using Servidor = Torravo.GP.PrestacaoContas.PR.Layout.Servidor.Servidor;

namespace Torravo.GP.PrestacaoContas.PR
{
    public class ServicoParana : IServicoParana
    {
        private readonly IRepositorioFacade _repositorio;
        private readonly IConversorFacade _conversor;
        private readonly IGeraLayout _gerarLayout;
        private readonly IGerarCriticasFacade _gerarCriticas;
        private readonly IVisualizarCritica _visualizarCriticas;
        private readonly IParametrosParana _parametrosParana;
        private readonly IProcessarBaixaLogica<MovimentacaoHistorico> _baixaLogicaMovimentacao;
        private readonly IProcessarBaixaLogica<Servidor> _baixaLogicaServidor;
        private readonly IZip _zip;

        /// <summary>
        /// All collaborators come from the container, so replacing an implementation means changing
        /// its registration, not this class.
        /// </summary>
        public ServicoParana(IRepositorioFacade repositorio,IConversorFacade conversor, IGerarCriticasFacade gerarCriticas, IGeraLayout gerarLayout, IVisualizarCritica visualizarCriticas, IParametrosParana parametrosParana, IProcessarBaixaLogica<MovimentacaoHistorico> baixaLogicaMovimentacao, IProcessarBaixaLogica<Servidor> baixaLogicaServidor, IZip zip)
        {
            _repositorio = repositorio;
            _conversor = conversor;
            _gerarCriticas = gerarCriticas;
            _gerarLayout = gerarLayout;
            _visualizarCriticas = visualizarCriticas;
            _parametrosParana = parametrosParana;
            _baixaLogicaMovimentacao = baixaLogicaMovimentacao;
            _baixaLogicaServidor = baixaLogicaServidor;
            _zip = zip;
        }

        public void GerarArquivoTXT()
        {
            // The match is exact and case-sensitive. Any other value, including null, falls
            // through without writing a file or printing anything.
            switch (_parametrosParana.Arquivo)
            {
                case "Inscritos":
                    GerarInscritos();
                    break;
                case "Folha":
                    GerarFolha();
                    break;
                case "HistoricoFuncional":
                    GerarHistoricoFuncional();
                    break;
            }
        }

        /// <summary>
        /// Writes Inscritos.csv, but only when the installation parameters produce no impeditive
        /// critique.
        /// </summary>
        private void GerarInscritos()
        {
            var parametrosInscritos = _repositorio.BuscarParametrosInstalacao();
            // Installation parameters are validated before the inscritos are loaded, so a blocking
            // parameter issue stops the run without querying them.
            var criticasInscritos = _gerarCriticas.GerarCriticasImpeditivas(parametrosInscritos);
            if (criticasInscritos.Count() != 0)
            {
                _visualizarCriticas.ImprimeCriticasImpeditivas(criticasInscritos);
                return;
            }
            var inscritos = _repositorio.BuscarInscritos();
            // Informative critiques are computed now but printed only after the file is written
            // and zipped.
            var criticasInformativasInscritos =  _gerarCriticas.GerarCriticasInformativasInscritos(inscritos);

            var layoutInscritos = _conversor.ConverterInscritos(inscritos);

            var stringLayout = _gerarLayout.ObterArquivoDeLayoutSerializado(layoutInscritos);
            // CreateDirectory does nothing if the folder already exists. The file name is joined
            // with a leading backslash, so Diretorio is used here without a trailing separator.
            Directory.CreateDirectory(_parametrosParana.Diretorio);
            File.WriteAllText(_parametrosParana.Diretorio+ "\\Inscritos.csv", stringLayout, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
            _zip.Compress(_parametrosParana.Diretorio, ".csv");
            _visualizarCriticas.Imprime(criticasInformativasInscritos);
        }
        
        private void GerarTodasFolhas()
        {
        }

        private void GerarMovimentacao()
        {
            var gerarBlMovimentacao = _baixaLogicaMovimentacao.PodeGerarArquivo(DateTime.Now);
        }
        /// <summary>
        /// Writes Folha.csv, FolhaServidor.csv and FolhaVerbas.csv after two validation gates: the
        /// parametrized SIAP verbas first, then the payroll data itself.
        /// </summary>
        private void GerarFolha()
        {
            // The parametrized verbas come from a static helper that reads the parameters object,
            // not from the repository facade. They are checked before any payroll query runs.
            List<VerbaSIAPDominio> verbasParametrizadas = FolhaRepositorioUtils.ObterVerbasSIAPParametrizadas(_parametrosParana);

            IList<CamposCritica> criticasVerbasSiap = _gerarCriticas.GerarCriticaVerbaSIAPImpeditivas(verbasParametrizadas);
            if ( criticasVerbasSiap.Count != 0)
            {
                _visualizarCriticas.ImprimeCriticasImpeditivas(criticasVerbasSiap);
                return;
            }
            _repositorio.BuscarVerbasSIAP();
            // Folha is copied into a list so that its critiques and its conversion work on the
            // same materialized rows.
            var folha = _repositorio.BuscarFolha().ToList();
            var criticas = new List<CamposCritica>();
            var folhaServidor =_repositorio.BuscarFolhaServidor();
            var folhaVerbas = _repositorio.BuscarFolhaVerbas();
            // All three impeditive sets are collected before the check, so one run reports every
            // blocking issue across folha, servidor and verbas together.
            criticas.AddRange(_gerarCriticas.GerarCriticasImpeditivasFolha(folha));
            criticas.AddRange(_gerarCriticas.GerarCriticasImpeditivasFolhaServidor(folhaServidor));
            criticas.AddRange(_gerarCriticas.GerarCriticasImpeditivaFolhaVerbas(folhaVerbas));
            if (criticas.Count != 0)
            {
                _visualizarCriticas.ImprimeCriticasImpeditivas(criticas);
                return;
            }
            var criticasInformativas = new List<CamposCritica>();
            criticasInformativas.AddRange(_gerarCriticas.GerarCriticasInformativasFolha(folha));
            criticasInformativas.AddRange(_gerarCriticas.GerarCriticasInformativasFolhaServidor(folhaServidor));
            criticasInformativas.AddRange(_gerarCriticas.GerarCriticasInformativasFolhaVerbas(folhaVerbas));

            // An informative critique can still carry EhImpeditiva. If any does, no CSV or zip is
            // written, yet the critiques are still printed below.
            if (!criticasInformativas.Exists(l => l.EhImpeditiva))
            {
                var layoutFolha = _conversor.ConverterFolha(folha);
                var layoutFolhaServidor = _conversor.ConverterFolhaServidor(folhaServidor);
                var layoutVerbas = _conversor.ConverterFolhaVerbas(folhaVerbas);


                var stringFolha = _gerarLayout.ObterArquivoDeLayoutSerializado(layoutFolha);
                var stringFolhaServidor = _gerarLayout.ObterArquivoDeLayoutSerializado(layoutFolhaServidor);
                var stringVerbas = _gerarLayout.ObterArquivoDeLayoutSerializado(layoutVerbas);

                // The three CSVs are written into the same folder and then compressed together by
                // one Compress call with the ".csv" filter.
                Directory.CreateDirectory(_parametrosParana.Diretorio);
                File.WriteAllText(_parametrosParana.Diretorio + "\\Folha.csv", stringFolha, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                File.WriteAllText(_parametrosParana.Diretorio + "\\FolhaServidor.csv", stringFolhaServidor, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                File.WriteAllText(_parametrosParana.Diretorio + "\\FolhaVerbas.csv", stringVerbas, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                _zip.Compress(_parametrosParana.Diretorio, ".csv");
            }
            _visualizarCriticas.Imprime(criticasInformativas);
        }

        /// <summary>
        /// Builds the Servidor and Movimentacao historical files for the competence month taken
        /// from DataInicio in the JSON parameters.
        /// </summary>
        private void GerarHistoricoFuncional()
        {
            // The period drives both the baixa lógica split and the competence folder name.
            // ObjetosParametros deserializes the JSON again on this access.
            var periodo = _parametrosParana.ObjetosParametros.HistoricoFuncionalParametros.DataInicio;
            var parametrosInscritos = _repositorio.BuscarParametrosInstalacao();
            var criticasInscritos = _gerarCriticas.GerarCriticasImpeditivas(parametrosInscritos);
            //Valida
            var criticas = criticasInscritos.ToList();
            // The servidor and movimentação critique generators receive null here, because those
            // rows are only fetched after this validation step.
            IList<CamposCritica> criticasMovimentacao = _gerarCriticas.GerarCriticasImpeditivasMovimentacao(null);
            criticas.AddRange(criticasMovimentacao);

            IList<CamposCritica> criticasServidor = _gerarCriticas.GerarCriticasImpeditivasServidor(null);
            criticas.AddRange(criticasServidor);

            // The installation, movimentação and servidor impeditive critiques are reported
            // together, and any one of them stops the run before data is loaded.
            if (criticas.Count() != 0)
            {
                _visualizarCriticas.ImprimeCriticasImpeditivas(criticas);
                return;
            }
            
            //Busca
            var servidoresDominio = _repositorio.BuscarServidores();
            var movimentacaoDominio = _repositorio.BuscarMovimentacao();
            //Cria critica

            var criticasInformativas = new List<CamposCritica>();
            // Informative critiques do not block this path; they are always printed at the end,
            // after the files are written.
            criticasInformativas.AddRange(_gerarCriticas.GerarCriticasInformativasServidor(servidoresDominio));
            criticasInformativas.AddRange(_gerarCriticas.GerarCriticasInformativasMovimentacao(movimentacaoDominio));
            //Converte
            var layoutServidor = _conversor.ConverterServidor(servidoresDominio);
            var layoutMovimentacao = _conversor.ConverterMovimentacao(movimentacaoDominio);
            //Separa servidores de baixa logica
            _baixaLogicaServidor.GerarBaixaLogica(layoutServidor, periodo);
            var movimentacoes = _baixaLogicaMovimentacao.GerarBaixaLogica(layoutMovimentacao, periodo);
            //Cria layout
            
            var servidoresBaixaLogica = _baixaLogicaServidor as ServidorBL;
            var incluidos = servidoresBaixaLogica.ServidoresIncluidosNestaCompetencia;
            var alterados = servidoresBaixaLogica.ServidoresAlteradosNestaCompetencia;
            var layoutServidorIncluido = _gerarLayout.ObterArquivoDeLayoutSerializado(incluidos);
            var layoutServidorAlterado = _gerarLayout.ObterArquivoDeLayoutSerializado(alterados);
            var layoutMovimentacoes = _gerarLayout.ObterArquivoDeLayoutSerializado(movimentacoes);
            //Gera arquivo.
            var datacompetencia = periodo.Year.ToString() + periodo.Month.ToString("00");
            // Diretorio is concatenated directly with "SIAP", so with Diretorio "D:\Saida\" and
            // competence 202403 the folder is "D:\Saida\SIAP\202403\Historico Funcional\Servidor".
            var diretorioServidor = _parametrosParana.Diretorio + "SIAP" + "\\" + datacompetencia  + "\\Historico Funcional\\Servidor";
            var diretorioMovimentacao = _parametrosParana.Diretorio + "SIAP" + "\\" + datacompetencia + "\\Historico Funcional\\Movimentacao";

            Directory.CreateDirectory(diretorioServidor);
            Directory.CreateDirectory(diretorioMovimentacao);

            // An empty or whitespace serialization skips the file entirely, so no inclusion zip is
            // produced for that month.
            if (!string.IsNullOrWhiteSpace(layoutServidorIncluido))
            {
                // Servidor.csv is written, added to InclusaoServidor.zip and then deleted. The
                // alteração block below reuses the same CSV name, so the delete must happen first.
                var zipIncluidos = diretorioServidor + "\\InclusaoServidor.zip";
                var csvIncluidos = diretorioServidor + "\\Servidor.csv";
                File.WriteAllText(csvIncluidos, layoutServidorIncluido, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                _zip.AddFiles(zipIncluidos, csvIncluidos);
                File.Delete(diretorioServidor + "\\Servidor.csv");
            }

            // Same write, zip and delete sequence as for inclusions, this time placing the
            // temporary Servidor.csv into AlteracaoServidor.zip.
            if (!string.IsNullOrWhiteSpace(layoutServidorAlterado))
            {
                var zipAlterados = diretorioServidor + "\\AlteracaoServidor.zip";
                var csvAlterados = diretorioServidor + "\\Servidor.csv";
                File.WriteAllText(csvAlterados, layoutServidorAlterado, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                _zip.AddFiles(zipAlterados, csvAlterados);
                File.Delete(diretorioServidor + "\\Servidor.csv");
            }

            // Movimentacao.csv is written, compressed through the ".csv" filter on its own folder
            // and then deleted, leaving only the compressed output.
            if (!string.IsNullOrWhiteSpace(layoutMovimentacoes))
            {
                File.WriteAllText(diretorioMovimentacao +  "\\Movimentacao.csv", layoutMovimentacoes, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
                _zip.Compress(diretorioMovimentacao, ".csv");
                File.Delete(diretorioMovimentacao + "\\Movimentacao.csv");
            }

            //Imprime na tela
            _visualizarCriticas.Imprime(criticasInformativas);

        }
    }
}
