/*
 * Builds the XML files of a payroll accounting report for a UJ code. Each generator reads records
 * from the repository, adds the repository's validation messages (criticas) to a shared list,
 * converts the records to layout objects, serializes them and stores the result in a second shared
 * list. Some generators also add XSD validation messages for the serialized text. GerarArquivosXML
 * picks the generators from the generation type and the configured file names, runs them in that
 * order, prints every critica, writes each XML to disk and, when exactly ten files were produced,
 * adds them to a zip archive.
 */
using Torravo.GP.PrestacaoContas.PE.Conversor;
using Torravo.GP.PrestacaoContas.PE.Criticas;
using Torravo.GP.PrestacaoContas.PE.Dominio;
using Torravo.GP.PrestacaoContas.PE.Dominio.Auxiliares;
using Torravo.GP.PrestacaoContas.PE.Layout;
using Torravo.GP.PrestacaoContas.PE.Repositorio;
using Torravo.GP.PrestacaoContas.Utils.Critica;
using Torravo.GP.PrestacaoContas.Utils.GerarLayout;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using System.Xml.Xsl;
using Torravo.GP.PrestacaoContas.PE.Parametros;
using Torravo.GP.PrestacaoContas.PE.BaixaLogica;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE
{
    /// <summary>
    /// Holds collaborators and two accumulating lists for one generation run; nothing in this class
    /// clears the lists, so every entry stays for the lifetime of the instance.
    /// </summary>
    public class ServicoPernambuco : IServicoPernambuco
    {
        private readonly IRepositorioFacade _repositorio;
        private readonly IConversorFacade _conversor;
        private readonly IGerarCriticasFacade _gerarCriticas;
        private readonly IGeraLayout _gerarLayout;
        private readonly IVisualizarCritica _visualizarCriticas;
        /// <summary>
        /// Supplies the destination directory, generation type, file names to generate, layout
        /// version, UJ code and reference date used throughout.
        /// </summary>
        private readonly IParametrosPernambuco _parametrosPernambuco;
        private readonly IProcessarBaixaLogicaFacade _baixaLogica;
        /// <summary>
        /// Receives one AddEntry call per XML, keyed by the archive name from ObterNomeArquivoZIP.
        /// </summary>
        private readonly IZip _zip;

        /// <summary>
        /// Filled by every generator in the order the generators run, and handed to the viewer
        /// once, after all of them have finished.
        /// </summary>
        private List<CamposCritica> LstTodasAsCriticas = new List<CamposCritica>();
        /// <summary>
        /// Holds each serialized file in generation order; SalvarArquivosXML writes from it and the
        /// zip step reads from it.
        /// </summary>
        private List<ArquivoXML> LstTodosOsXMLs = new List<ArquivoXML>();

        /// <summary>
        /// Stores the injected collaborators as given; the layout generator must actually be a
        /// GeraXMLPernambuco, because every generator casts it to that type.
        /// </summary>
        public ServicoPernambuco(IRepositorioFacade repositorio, IConversorFacade conversor, IGerarCriticasFacade gerarCriticas, IGeraLayout gerarLayout, IVisualizarCritica visualizarCriticas, IParametrosPernambuco parametrosPernambuco, IProcessarBaixaLogicaFacade baixaLogica, IZip zip)
        {
            _repositorio = repositorio;
            _conversor = conversor;
            _gerarCriticas = gerarCriticas;
            _gerarLayout = gerarLayout;
            _visualizarCriticas = visualizarCriticas;
            _parametrosPernambuco = parametrosPernambuco;
            _baixaLogica = baixaLogica;
            _zip = zip;
        }

        /// <summary>
        /// Entry point of a run: prepare the directory, dispatch the generators, print criticas,
        /// save, then optionally zip; the steps must stay in this order because saving and zipping
        /// read what the generators accumulated.
        /// </summary>
        public void GerarArquivosXML()
        {
            // The generators only build strings in memory, but SalvarArquivosXML writes into this
            // directory, so it must exist before the save step; CreateDirectory also creates any
            // missing parent folders.
            if (!Directory.Exists(_parametrosPernambuco.DiretorioDestino))
            {
                Directory.CreateDirectory(_parametrosPernambuco.DiretorioDestino);
            }

            // Maps each configured file name to its generator, so ArquivosGerar decides which
            // files are produced and in what order.
            var delegateMethodMapping = new Dictionary<string, Action>();

            // Monthly runs register only the plain names, so a name such as "CargoCorrecao" in a
            // monthly run has no key and the indexer at dispatch throws KeyNotFoundException; the
            // reverse holds for correction runs.
            if (_parametrosPernambuco.TipoGeracao == Enums.TipoGeracaoPE.Mensal)
            {
                delegateMethodMapping.Add("Cargo", GerarCargo);
                delegateMethodMapping.Add("ClasseNivelFaixa", GerarClasseNivelFaixa);
                delegateMethodMapping.Add("Lotacao", GerarLotacao);
                delegateMethodMapping.Add("Servidor", GerarServidor);
                delegateMethodMapping.Add("Vinculo", GerarVinculo);
                delegateMethodMapping.Add("FolhaPagamento", GerarFolhaPagamento);
                delegateMethodMapping.Add("CodigoVantagemDesconto", GerarCodigoVantagemDesconto);
                delegateMethodMapping.Add("VantagemDesconto", GerarVantagemDesconto);
                delegateMethodMapping.Add("Dependente", GerarDependente);
                delegateMethodMapping.Add("HistoricoFuncional", GerarHistoricoFuncional);
            }
            else
            {
                // Any generation type other than Mensal falls here, so the correction generators
                // are registered for every non-monthly value.
                delegateMethodMapping.Add("CargoCorrecao", GerarCargoCorrecao);
                delegateMethodMapping.Add("ClasseNivelFaixaCorrecao", GerarClasseNivelFaixaCorrecao);
                delegateMethodMapping.Add("LotacaoCorrecao", GerarLotacaoCorrecao);
                delegateMethodMapping.Add("ServidorCorrecao", GerarServidorCorrecao);
                delegateMethodMapping.Add("VinculoCorrecao", GerarVinculoCorrecao);
                delegateMethodMapping.Add("FolhaPagamentoCorrecao", GerarFolhaPagamentoCorrecao);
                delegateMethodMapping.Add("CodigoVantagemDescontoCorrecao", GerarCodigoVantagemDescontoCorrecao);
                delegateMethodMapping.Add("VantagemDescontoCorrecao", GerarVantagemDescontoCorrecao);
                delegateMethodMapping.Add("DependenteCorrecao", GerarDependenteCorrecao);
                delegateMethodMapping.Add("HistoricoFuncionalCorrecao", GerarHistoricoFuncionalCorrecao);
            }

            // Iterates in the configured order; a name listed twice runs its generator twice and
            // adds two XML entries with the same file name.
            foreach (var arquivo in _parametrosPernambuco.ArquivosGerar)
            {
                // The indexer, rather than TryGetValue, makes an unknown or mistyped name stop the
                // whole run before anything is printed or saved.
                delegateMethodMapping[arquivo].Invoke();
            }

            // Criticas are printed before saving, and nothing here checks their count, so files
            // are written even when validation messages exist.
            _visualizarCriticas.Imprime(LstTodasAsCriticas);

            SalvarArquivosXML();

            // Ten is the number of generators registered for either generation type, so the
            // archive is built only when the list holds ten entries, for example when each
            // generator ran once; with three configured names, three files are written and no zip
            // is made.
            if (LstTodosOsXMLs.Count == 10)
            {
                GeraPacoteZIP(LstTodosOsXMLs);
            }
        }

        /// <summary>
        /// Writes every accumulated XML to the destination directory, overwriting any existing file
        /// with the same name.
        /// </summary>
        private void SalvarArquivosXML()
        {
            foreach (var arquivoXML in LstTodosOsXMLs)
            {
                // The path is joined with a backslash, and the text is encoded with the ANSI code
                // page of the pt-BR culture rather than UTF-8, so characters outside that code
                // page cannot be stored as written.
                File.WriteAllText(_parametrosPernambuco.DiretorioDestino + @"\" + arquivoXML.Nome, arquivoXML.Conteudo, Encoding.GetEncoding(CultureInfo.GetCultureInfo("pt-BR").TextInfo.ANSICodePage));
            }
        }

        /// <summary>
        /// Gera Pacote Zip para a UJ.
        /// </summary>
        /// <param name="lstTodosOsXMLs">Lista de arquivos XML para ser gerado o pacote.</param>
        private void GeraPacoteZIP(List<ArquivoXML> lstTodosOsXMLs)
        {
            // Delegates directly; there is no package-level step beyond creating the archive
            // entries.
            GeraArquivoZIP(lstTodosOsXMLs);
        }

        /// <summary>
        /// Gera Arquivos ZIP contendo os arquivos XML
        /// </summary>
        /// <param name="lstTodosOsXMLs">Lista de XMLS para ser compactada e que será o conteúdo do arquivo ZIP.</param>
        private void GeraArquivoZIP(List<ArquivoXML> lstTodosOsXMLs)
        {
            // The name is computed once, so every entry targets the same archive.
            var zipFileName = ObterNomeArquivoZIP();

            foreach (var item in lstTodosOsXMLs)
            {
                // Entries follow the order in which the generators ran, and each uses the XML's
                // in-memory content, not the file written to disk.
                _zip.AddEntry(zipFileName, item.Nome, item.Conteudo);
            }
        }

        /// <summary>
        /// Builds the archive name from the UJ code, layout version and, for monthly runs, the
        /// reference period.
        /// </summary>
        private string ObterNomeArquivoZIP()
        {
            var nomeArquivo = string.Empty;

            switch (_parametrosPernambuco.TipoGeracao)
            {
                //CODUJ+MM+AAAA+”PE”+VersaoLayout+.zip
                case Enums.TipoGeracaoPE.Mensal:
                    // Example: CodigoUJ "123", reference date in March 2024 and VersaoLayout "12"
                    // give "000123" + "03" + "2024" + "PE" + "0012", so "000123032024PE0012.zip";
                    // the "00" format does not shorten a four-digit year, and PadLeft never
                    // truncates values that are already longer.
                    nomeArquivo = string.Concat(_parametrosPernambuco.CodigoUJ.PadLeft(6, '0'),
                                                _parametrosPernambuco.DataReferencia.Month.ToString("00"),
                                                _parametrosPernambuco.DataReferencia.Year.ToString("00"),
                                                "PE",
                                                _parametrosPernambuco.VersaoLayout.PadLeft(4, '0'));
                    break;
                //CODUJ+RC+"PE"+VersaoLayout+.zip
                case Enums.TipoGeracaoPE.Correcao:
                    // Example: CodigoUJ "123" and VersaoLayout "12" give "000123RCPE0012.zip"; no
                    // reference date is included.
                    nomeArquivo = string.Concat(_parametrosPernambuco.CodigoUJ.PadLeft(6, '0'),
                                                "RCPE",
                                                _parametrosPernambuco.VersaoLayout.PadLeft(4, '0'));
                    break;
                // Any other generation type leaves the name empty, so the result is just ".zip".
                default:
                    break;
            }

            return string.Concat(nomeArquivo, ".zip");
        }

        private string ObterSequencialArquivoRetificador()
        {
            var sequencialRetificador = 0;

            foreach (var retificador in Directory.EnumerateFiles(_parametrosPernambuco.DiretorioDestino, "*UPDATE*.zip"))
            {
                int posicaoSequencial = 0;
                int.TryParse(new FileInfo(retificador).Name.Substring(12, 2), out posicaoSequencial);

                if (posicaoSequencial + 1 >= sequencialRetificador)
                {
                    sequencialRetificador = posicaoSequencial + 1;
                }
            }

            return sequencialRetificador.ToString("00");
        }

        /// <summary>
        /// Public, unlike the other generators, but calling it directly only adds to the two lists;
        /// nothing is written until GerarArquivosXML saves.
        /// </summary>
        public void GerarServidor()
        {
            var servidores = _repositorio.BuscarServidor();

            // Criticas are computed from the raw repository records, before conversion, so they
            // describe the source data rather than the layout objects.
            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasServidor(servidores));

            var servidoresLayout = _conversor.ConverterServidor(servidores);

            // Wraps the converted items with the layout version and UJ code, which every generated
            // file carries.
            var layoutServidores = new LayoutArquivoXML<ServidorLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, servidoresLayout.ToList());

            // The two strings are the root and item element names passed to the serializer; other
            // generators follow the same pattern with their own names.
            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                    .ObterArquivoXMLSerializado(layoutServidores, "Servidor", "ItemServidor");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Same read, validate, convert and serialize sequence as GerarServidor; no XSD check is
        /// added for this file.
        /// </summary>
        private void GerarHistoricoFuncional()
        {
            var historicoFuncional = _repositorio.BuscarHistoricoFuncional();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasHistoricoFuncional(historicoFuncional));

            var historicoFuncionalLayout = _conversor.ConverterHistoricoFuncional(historicoFuncional);

            var layoutHistoricoFuncional = new LayoutArquivoXML<HistoricoFuncionalLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, historicoFuncionalLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutHistoricoFuncional, "HistoricoFuncional", "ItemHistoricoFuncional");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Uses the correction repository query, validator and converter, but serializes under the
        /// same root and item names as the monthly historico file.
        /// </summary>
        private void GerarHistoricoFuncionalCorrecao()
        {
            var historicoFuncional = _repositorio.BuscarHistoricoFuncionalCorrecao();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasHistoricoFuncionalCorrecao(historicoFuncional));

            var historicoFuncionalLayout = _conversor.ConverterHistoricoFuncionalCorrecao(historicoFuncional);

            var layoutHistoricoFuncional = new LayoutArquivoXML<HistoricoFuncionalCorrecaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, historicoFuncionalLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutHistoricoFuncional, "HistoricoFuncional", "ItemHistoricoFuncional");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Monthly dependants file; criticas come only from the validator, with no XSD check.
        /// </summary>
        private void GerarDependente()
        {
            var dependentes = _repositorio.BuscarDependente();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasDependente(dependentes));

            var dependentesLayout = _conversor.ConverterDependente(dependentes);

            var layoutDependentes = new LayoutArquivoXML<DependenteLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, dependentesLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutDependentes, "Dependente", "ItemDependente");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Correction counterpart that keeps the monthly "Dependente"/"ItemDependente" element
        /// names.
        /// </summary>
        private void GerarDependenteCorrecao()
        {
            var dependentes = _repositorio.BuscarDependenteCorrecao();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasDependenteCorrecao(dependentes));

            var dependentesLayout = _conversor.ConverterDependenteCorrecao(dependentes);

            var layoutDependentes = new LayoutArquivoXML<DependenteCorrecaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, dependentesLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutDependentes, "Dependente", "ItemDependente");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Produces the vantagem/desconto entries file, validated only through the critica
        /// generator.
        /// </summary>
        private void GerarVantagemDesconto()
        {
            var vantagensDesconto = _repositorio.BuscarVantagemDesconto();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasVantagemDesconto(vantagensDesconto));

            var vantagensDescontosLayout = _conversor.ConverterVantagemDesconto(vantagensDesconto);

            var layoutvantagensDescontos = new LayoutArquivoXML<VantagemDescontoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, vantagensDescontosLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutvantagensDescontos, "VantagemDesconto", "ItemVantagemDesconto");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Produces the code table for vantagens and descontos, with the same read, validate,
        /// convert and serialize steps.
        /// </summary>
        private void GerarCodigoVantagemDesconto()
        {
            var codigoVantagemDescontos = _repositorio.BuscarCodigoVantagemDesconto();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasCodigoVantagemDesconto(codigoVantagemDescontos));

            var codigoVantagemDescontosLayout = _conversor.ConverterCodigoVantagemDesconto(codigoVantagemDescontos);

            var layoutCodigoVantagemDescontos = new LayoutArquivoXML<CodigoVantagemDescontoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, codigoVantagemDescontosLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutCodigoVantagemDescontos, "CodigoVantagemDesconto", "ItemCodigoVantagemDesconto");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Validates two record sets but serializes only the payroll records.
        /// </summary>
        private void GerarFolhaPagamento()
        {
            // Habilitacao calculo records are fetched only to produce criticas; they never reach
            // the XML.
            var habilitacaoCalculos = _repositorio.BuscarHabilitacaoCalculo();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasHabilitacaoCalculo(habilitacaoCalculos));

            var folhasPagamentos = _repositorio.BuscarFolhaPagamento();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasFolhaPagamento(folhasPagamentos));

            // Only folhasPagamentos is converted, so the habilitacao data affects the printed
            // criticas alone.
            var foguestPagamentosLayout = _conversor.ConverterFolhaPagamento(folhasPagamentos);

            var layoutFolhaPagamentos = new LayoutArquivoXML<FolhaPagamentoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, foguestPagamentosLayout.ToList());

            // The item element here is "ItemFolha", while the correction variant passes
            // "ItemFolhaPagamento".
            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutFolhaPagamentos, "FolhaPagamento", "ItemFolha");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Monthly vinculo file; no XSD check follows serialization.
        /// </summary>
        private void GerarVinculo()
        {
            var vinculos = _repositorio.BuscarVinculo();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasVinculo(vinculos));

            var vinculosLayout = _conversor.ConverterVinculo(vinculos);

            var layoutVinculos = new LayoutArquivoXML<VinculoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, vinculosLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutVinculos, "Vinculo", "ItemVinculo");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Correction counterpart using the correction query, validator, converter and layout type,
        /// with the monthly element names.
        /// </summary>
        private void GerarVinculoCorrecao()
        {
            var vinculos = _repositorio.BuscarVinculoCorrecao();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasVinculoCorrecao(vinculos));

            var vinculosLayout = _conversor.ConverterVinculoCorrecao(vinculos);

            var layoutVinculos = new LayoutArquivoXML<VinculoCorrecaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, vinculosLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutVinculos, "Vinculo", "ItemVinculo");

            LstTodosOsXMLs.Add(arquivoXml);
        }

        /// <summary>
        /// Besides the repository criticas, this file is also checked against its XSD once
        /// serialized.
        /// </summary>
        private void GerarLotacao()
        {
            var lotacoes = _repositorio.BuscarLotacao();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasLotacao(lotacoes));

            var lotacoesLayout = _conversor.ConverterLotacao(lotacoes);

            var layLotacoes = new LayoutArquivoXML<LotacaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, lotacoesLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layLotacoes, "Lotacao", "ItemLotacao");

            LstTodosOsXMLs.Add(arquivoXml);

            // Runs after serialization because the XSD check needs the final XML text; its
            // messages go into the same list as the repository criticas, after them.
            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDLotacao));
        }

        /// <summary>
        /// Same two-stage validation as GerarLotacao: criticas from the records, then XSD criticas
        /// from the serialized text.
        /// </summary>
        private void GerarClasseNivelFaixa()
        {
            var classeNivelFaixas = _repositorio.BuscarClasseNivelFaixa();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasClasseNivelFaixa(classeNivelFaixas));

            var classeNivelFaixaLayout = _conversor.ConverterClasseNivelFaixa(classeNivelFaixas);

            var layout = new LayoutArquivoXML<ClasseNivelFaixaLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, classeNivelFaixaLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layout, "ClasseNivelFaixa", "ItemClasseNivelFaixa");

            LstTodosOsXMLs.Add(arquivoXml);

            // Uses the ClasseNivelFaixa schema on the text just added to the list.
            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDClasseNivelFaixa));
        }

        /// <summary>
        /// Correction variant that validates against its own correction XSD.
        /// </summary>
        private void GerarClasseNivelFaixaCorrecao()
        {
            var classeNivelFaixasCorrecao = _repositorio.BuscarClasseNivelFaixaCorrecao();
            // Kept in a local variable but equal to the monthly root name, so both variants
            // produce the same root element.
            var nomeElementoRaiz = "ClasseNivelFaixa";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasClasseNivelFaixaCorrecao(classeNivelFaixasCorrecao));

            var classeNivelFaixaLayout = _conversor.ConverterClasseNivelFaixaCorrecao(classeNivelFaixasCorrecao);

            var layout = new LayoutArquivoXML<ClasseNivelFaixaCorrecaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, classeNivelFaixaLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layout, nomeElementoRaiz, "ItemClasseNivelFaixa");

            LstTodosOsXMLs.Add(arquivoXml);

            // Checked against the correction schema, not the monthly one, even though the element
            // names match.
            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDClasseNivelFaixaCorrecao));
        }

        /// <summary>
        /// Monthly cargo file, also validated against the cargo XSD after serialization.
        /// </summary>
        private void GerarCargo()
        {
            var cargos = _repositorio.BuscarCargo();

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasCargo(cargos));

            var cargosConvertidos = _conversor.ConverterCargo(cargos);

            var layoutCargos = new LayoutArquivoXML<CargoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, cargosConvertidos.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutCargos, "Cargo", "ItemCargo");

            LstTodosOsXMLs.Add(arquivoXml);

            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDCargo));
        }

        /// <summary>
        /// Reuses the monthly validator, converter and CargoLayout type; only the XSD used for the
        /// final check is specific to corrections.
        /// </summary>
        private void GerarCargoCorrecao()
        {
            var cargos = Enumerable.Empty<CargoDominio>();

            var nomeElementoRaiz = "Cargo";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasCargo(cargos));

            var cargosConvertidos = _conversor.ConverterCargo(cargos);

            var layoutCargos = new LayoutArquivoXML<CargoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, cargosConvertidos.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutCargos, nomeElementoRaiz, "ItemCargo");

            LstTodosOsXMLs.Add(arquivoXml);

            // The correction schema is applied to text built with the monthly layout type.
            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDCargoCorrecao));
        }

        /// <summary>
        /// Like GerarCargoCorrecao, it reuses the monthly lotacao validator, converter and layout,
        /// and switches only the XSD.
        /// </summary>
        private void GerarLotacaoCorrecao()
        {
            var lotacoes = Enumerable.Empty<LotacaoDominio>();

            var nomeElementoRaiz = "Lotacao";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasLotacao(lotacoes));

            var lotacoesLayout = _conversor.ConverterLotacao(lotacoes);

            var layoutLotacoes = new LayoutArquivoXML<LotacaoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, lotacoesLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutLotacoes, nomeElementoRaiz, "ItemLotacao");

            LstTodosOsXMLs.Add(arquivoXml);

            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDLotacaoCorrecao));
        }

        /// <summary>
        /// Builds the layout list directly without calling the converter, then serializes it and
        /// checks it against the servidor correction XSD.
        /// </summary>
        private void GerarServidorCorrecao()
        {
            var servidores = Enumerable.Empty<ServidorDominio>();

            var nomeElementoRaiz = "Servidor";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasServidor(servidores));

            // The converter is not called here, so the layout list is not derived from the
            // sequence passed to the validator.
            var servidoresLayout = Enumerable.Empty<ServidorLayout>();

            var layoutServidores = new LayoutArquivoXML<ServidorLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, servidoresLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutServidores, nomeElementoRaiz, "ItemServidor");

            LstTodosOsXMLs.Add(arquivoXml);

            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDServidorCorrecao));
        }

        /// <summary>
        /// Same steps as the servidor correction; note that the item element name differs from the
        /// monthly "ItemFolha".
        /// </summary>
        private void GerarFolhaPagamentoCorrecao()
        {
            var folhasPagamentos = Enumerable.Empty<FolhaPagamentoDominio>();

            var nomeElementoRaiz = "FolhaPagamento";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasFolhaPagamento(folhasPagamentos));

            var folhasPagamentosLayout = Enumerable.Empty<FolhaPagamentoLayout>();

            var layoutfolhasPagamentos = new LayoutArquivoXML<FolhaPagamentoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, folhasPagamentosLayout.ToList());

            // Root "FolhaPagamento" with item "ItemFolhaPagamento", validated next against the
            // folha correction XSD.
            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutfolhasPagamentos, nomeElementoRaiz, "ItemFolhaPagamento");

            LstTodosOsXMLs.Add(arquivoXml);

            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDFolhaPagamentoCorrecao));
        }

        /// <summary>
        /// Follows the servidor correction pattern: validator call, directly built layout list,
        /// serialization and XSD check.
        /// </summary>
        private void GerarCodigoVantagemDescontoCorrecao()
        {
            var codigoVantagemDescontos = Enumerable.Empty<CodigoVantagemDescontoDominio>();

            var nomeElementoRaiz = "CodigoVantagemDesconto";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasCodigoVantagemDesconto(codigoVantagemDescontos));

            var codigoVantagemDescontosLayout = Enumerable.Empty<CodigoVantagemDescontoLayout>();

            var layoutCodigoVantagemDescontos = new LayoutArquivoXML<CodigoVantagemDescontoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, codigoVantagemDescontosLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutCodigoVantagemDescontos, nomeElementoRaiz, "ItemCodigoVantagemDesconto");

            LstTodosOsXMLs.Add(arquivoXml);

            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDCodigoVantagemDescontoCorrecao));
        }

        /// <summary>
        /// Last correction generator; like the others it adds its XML before the XSD criticas, so
        /// list order stays XML first, then schema messages.
        /// </summary>
        private void GerarVantagemDescontoCorrecao()
        {
            var vantagensDesconto = Enumerable.Empty<VantagemDescontoDominio>();

            var nomeElementoRaiz = "VantagemDesconto";

            LstTodasAsCriticas.AddRange(_gerarCriticas.GerarCriticasVantagemDesconto(vantagensDesconto));

            var vantagensDescontoLayout = Enumerable.Empty<VantagemDescontoLayout>();

            var layoutVantagensDesconto = new LayoutArquivoXML<VantagemDescontoLayout>(_parametrosPernambuco.VersaoLayout, _parametrosPernambuco.CodigoUJ, vantagensDescontoLayout.ToList());

            var arquivoXml = ((GeraXMLPernambuco)_gerarLayout)
                .ObterArquivoXMLSerializado(layoutVantagensDesconto, nomeElementoRaiz, "ItemVantagemDesconto");

            LstTodosOsXMLs.Add(arquivoXml);

            // Validates the serialized text against the vantagem/desconto correction schema and
            // appends any messages to the shared list.
            LstTodasAsCriticas.AddRange(new XSDValidator().ObterCriticasXSD(arquivoXml.Conteudo, XSDFiles.XSDVantagemDescontoCorrecao));
        }
    }
}
