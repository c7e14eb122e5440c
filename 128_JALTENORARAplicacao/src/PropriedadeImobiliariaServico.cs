/*
 * Selects the property-ownership records of a bimester that may be reported, gathers them into one
 * stored batch per year and bimester, sends the pending ones to the TCE in pages and stores the
 * outcome. TransmitirPropriedadeImobiliariaServico sets the order: clear the bimester's stored
 * messages, select eligible records, merge them into the existing batch or create one and save it,
 * transmit, then apply each response and save the batch and its failure messages. Candidates whose
 * condition cannot be converted are logged as messages instead of entering the batch.
 * CriarArquivoRetorno later writes a text report from the saved batch or from the stored messages.
 */
using JALTENOR.AR.DAL.DTOs;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio.PadraoRepositorio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Transmissao;
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text;


namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// Every repository is opened in a using block inside the method that needs it, so no database
    /// session spans two calls; only the four instance fields below live for the whole object.
    /// </summary>
    public class PropriedadeImobiliariaServico
    {
        /// <summary>
        /// Source of the candidate records; created by the public constructor.
        /// </summary>
        protected PropriedadeImobiliariaDAO propriedadeImobiliariaDao;
        /// <summary>
        /// Sends each page in Transmitir; built once from the user, password and municipal unit
        /// values in the system parameters.
        /// </summary>
        private CadastroPropriedadeImobiliariaTransmissor transmissor;
        /// <summary>
        /// Parameters loaded for keys 0 to 3; the constructor reads three of them by name, and the
        /// DAO query receives the whole set.
        /// </summary>
        IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Whole condition-type table, loaded once; ConverterCondicaoImovelProprietarioTCE searches
        /// it in memory for every candidate, so table changes made after construction are not seen
        /// by this instance.
        /// </summary>
        IEnumerable<TipoCondicaoContribuinte> tiposCondicaoContribuinte;
        /// <summary>
        /// Return code compared with the codigo read from each response entry in TratarRetorno.
        /// </summary>
        private const string PROPRIEDADE_IMOBILIARIO_JA_CADASTRADO = "2020032";

        public PropriedadeImobiliariaServico()
        {
            // Fields are null when a constructor starts, so this check creates the DAO on every
            // construction.
            if (propriedadeImobiliariaDao == null) propriedadeImobiliariaDao = new PropriedadeImobiliariaDAO();
            tiposCondicaoContribuinte = CarregarTiposCondicaoContribuinteAR();
            List<short> chaves = new List<short>() { 0, 1, 2, 3 };
            // The transmitter block below looks up Usuario, Senha and UGMunicipio
            // case-insensitively in these rows; each must be present, because FirstOrDefault
            // yields null for a missing key and the .Valor access then fails.
            parametros = new ParametroSistemaIA().CarregarParametros(chaves);
            if (transmissor == null)
            {
                string usuario = parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string senha = parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string ugMunicipio = parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                Criptografia criptografia = new Criptografia(string.Empty);
                // The stored password is decrypted before it reaches the transmitter; user and
                // municipal unit are passed as stored.
                transmissor = new CadastroPropriedadeImobiliariaTransmissor(ugMunicipio, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// Sets only the transmitter; the DAO, parameters and condition table stay null, so any
        /// method that reads them needs an instance built by the public constructor.
        /// </summary>
        private PropriedadeImobiliariaServico(CadastroPropriedadeImobiliariaTransmissor transmissor)
        {
            this.transmissor = transmissor;
        }

        /// <summary>
        /// Carrega os Cadastro Propriedade Imobiliária (apenas de Pessoas Físicas, para pessoas jurídicas não é gerado este arquivo/evento)
        /// </summary>
        public IEnumerable<PropriedadeImobiliariaDTO> ObterPropriedadeImobiliariaElegiveis(Bimestre bimestre, Int16 ptipoCadastro)
        {
            IEnumerable<PropriedadeImobiliariaDTO> retorno = new List<PropriedadeImobiliariaDTO>();
            // The condition field for the chosen cadastro type is resolved first and then its
            // boletim field definition; both must be configured, or an exception stops the method
            // before any query.
            TipoCondicaoContribuinte campoBoletimTipoCondicaoContribuinte = TipoCondicaoContribuinteServico.ObterCampoBoletim(ptipoCadastro);
            if (campoBoletimTipoCondicaoContribuinte == null) throw new Exception("Não foi parametrizada a condição do contribuinte.");
            CampoBoletim campoBoletim = new CampoBoletimDAO().ObterCampoBoletim(campoBoletimTipoCondicaoContribuinte.TIPO_CADASTRO, campoBoletimTipoCondicaoContribuinte.NUMERO_CAMPO_BOLETIM);
            if (campoBoletim == null) throw new Exception(string.Format("Não foi parametrizado tipo de condição do contribuinte para o tipo de cadastro {0}.", ptipoCadastro));
            // The DAO selects candidates between the bimester's start and end dates, using the
            // boletim field and the loaded parameters.
            IEnumerable<PropriedadeImobiliariaDTO> propriedadeImobiliariaElegiveis = propriedadeImobiliariaDao.ObterPropriedadeImobiliaria(bimestre.DataInicial, bimestre.DataFinal, campoBoletim, parametros, ptipoCadastro);

            // With no candidates, the contributor and cadastro lookups are skipped and the empty
            // list created above is returned.
            if (propriedadeImobiliariaElegiveis.Count() != 0)
            {
                // Registration numbers of the bimester's contributors and property cadastros, both
                // kept as strings.
                List<String> cod_matriculas = new ContribuinteServico().ObterListaContribuinte(bimestre).Select(x => x.NrMatriculaContribuinte).ToList();
                List<String> cod_cadastros = new CadastroImobiliarioServico().ObterListaCadastroImobiliario(bimestre).Select(x => x.NrInscricaoImobiliaria).ToList();

                if (cod_matriculas != null && cod_cadastros != null)
                {
                    retorno = propriedadeImobiliariaElegiveis.
                        Join(cod_matriculas, po => po.CodigoContribuinte, co => Convert.ToDouble(co), (po, co) => new { po, co }).
                        Join(cod_cadastros, c => c.po.CodigoChaveInscricao, ca => ca, (c, ca) => c.po).ToList();
                }
            }
            return retorno;
        }

        /// <summary>
        /// Transmite os cadastro propriedade imobiliárias para o TCE
        /// </summary>
        public IList<RetornoTCE> TransmitirPropriedadeImobiliariaServico(Bimestre bimestre, int qtdLoteEmEscala, Int16 ptipoCadastro)
        {
            // Messages are cleared before the batch is built, because building logs fresh
            // conversion messages for this bimester; clearing afterwards would erase them.
            LimparMensagemRetornoPropriedadeImobiliaria(bimestre);
            IEnumerable<PropriedadeImobiliariaDTO> listaPropriedadeImobiliaria = ObterPropriedadeImobiliariaElegiveis(bimestre, ptipoCadastro);
            // Merges into or creates the bimester's batch and saves it before anything is sent, so
            // candidates are kept in the batch even if transmission later fails.
            LoteCadastroPropriedadeImobiliaria loteCadastroPropriedadeImobiliaria = ObterCadastroPropriedadeImobiliaria(bimestre, listaPropriedadeImobiliaria);
            // One response per page, or a single synthetic OK response when nothing is pending.
            IList<RetornoTCE> responsesTCE = Transmitir(loteCadastroPropriedadeImobiliaria, qtdLoteEmEscala);
            foreach (var retorno in responsesTCE)
            {
                // Each response updates the situation of the records it covers, and the batch and
                // that response's failure messages are saved after every page. A response whose
                // status is not OK throws, leaving earlier pages saved and later ones unapplied.
                IEnumerable<MensagemRetornoPropriedadeImobiliaria> mensagensRetorno = TratarRetorno(retorno, ref loteCadastroPropriedadeImobiliaria);
                SalvarAlterar(loteCadastroPropriedadeImobiliaria);
                SalvarAlterar(mensagensRetorno);
            }
            return responsesTCE;
        }

        /// <summary>
        /// Cria arquivo de retorno
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            // Folder creation and writing share this single try, so any I/O error surfaces as the
            // wrapped exception at the end.
            try
            {
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                {
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);
                }

                // Subfolder named by the start-date year followed by the two-digit bimester
                // number, so bimester 3 gives the year followed by "03".
                string diretorio = string.Format(@"{0}\{1}{2}",
                    diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, bimestre.Numero.ToString("D2"));

                if (!Directory.Exists(diretorio))
                {
                    Directory.CreateDirectory(diretorio);
                }

                // Only Enviado and Erro write a file; any other situation creates the folders and
                // writes nothing.
                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // Sucesso

                    using (StreamWriter arquivo = new StreamWriter(string.Format(@"{0}\CadastroPropriedadeImobiliariaSucesso_{1}.txt",
                    diretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss"))))
                    {
                        StringBuilder ln = new StringBuilder();
                        ln.Append("**********************   CADASTROS DE PROPRIEDADE IMOBILIÁRIA ENVIADOS COM SUCESSO AO TCE SC   *********************");
                        arquivo.WriteLine(ln.ToString());
                        ln.Clear();
                        arquivo.WriteLine("  ");
                        ln.Clear();
                        ln.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero.ToString("D2"), bimestre.DataInicial.Year));
                        arquivo.WriteLine(ln.ToString());
                        ln.Clear();
                        arquivo.WriteLine("  ");
                        ln.Clear();

                        // Header widths match the padding of the values below: 26 characters plus
                        // three spaces give the 29 of {0,-29}, and 25 plus three give the 28 of
                        // {1,-28}, so values line up under their titles.
                        ln.Append("NUM_MATRICULA_CONTRIBUINTE   NUM_INSCRICAO_IMOBILIARIA   DATA_ALTERACAO_TITULARIDADE");
                        arquivo.WriteLine(ln.ToString());
                        ln.Clear();

                        // Dados das PropriedadesImobiliarias enviadas com sucesso são recuperadas através do relacionamento
                        // com o Lote do bimestre
                        LoteCadastroPropriedadeImobiliaria lote = ObterCadastroPropriedadeImobiliaria(bimestre);
                        // Only records whose situation equals the requested one, Enviado, are
                        // listed. A missing batch writes a header-only file.
                        var cadastrosPropriedadesImobiliariasEnviados = lote?.CadastrosPropriedadesImobiliarias.Where(w => w.SituacaoEnvio == situacaoEnvio);
                        if (cadastrosPropriedadesImobiliariasEnviados != null)
                        {
                            foreach (PropriedadeImobiliaria p in (cadastrosPropriedadesImobiliariasEnviados))
                            {
                                // The inscription is formatted from cadastro type and number the
                                // same way ConverterParaDadosEnvio formats it for sending.
                                ln.AppendFormat("{0,-29}{1,-28}{2}",
                                    p.Contribuinte.NrMatriculaContribuinte,
                                    StringExtension.NrInscricaoImobiliariaFormatado(p.Cadastro.CodTipoCadastro, p.Cadastro.NrInscricaoImobiliaria),
                                    p.DtAlteracaoTitularidade);
                                arquivo.WriteLine(ln.ToString());
                                ln.Clear();
                            }
                        }
                        arquivo.Close();
                        arquivo.Dispose();
                    }
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    // Falha no envio

                    using (StreamWriter arquivo = new StreamWriter(string.Format(@"{0}\CadastroPropriedadeImobiliariaFalhaEnvio_{1}.txt",
                    diretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss"))))
                    {
                        StringBuilder ln = new StringBuilder();
                        ln.Append("**********************   CADASTROS DE PROPRIEDADE IMOBILIÁRIA COM FALHA PARA ENVIO TCE SC   *********************");
                        arquivo.WriteLine(ln.ToString());
                        ln.Clear();
                        arquivo.WriteLine("  ");
                        ln.Clear();
                        ln.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero.ToString("D2"), bimestre.DataInicial.Year));
                        arquivo.WriteLine(ln.ToString());
                        ln.Clear();
                        arquivo.WriteLine("  ");
                        ln.Clear();

                        // The failure report lists the stored messages of the bimester, which hold
                        // both the TCE's error replies and the conversion problems logged while
                        // building the batch; a failed lookup yields an empty list, so only the
                        // title lines are written.
                        IList<MensagemRetornoPropriedadeImobiliaria> mensagens = ObterMensagemRetornoPropriedadeImobiliaria(bimestre);
                        if (mensagens.Count > 0)
                        {
                            // The fixed column widths 29, 28 and 18 match these titles plus three
                            // spaces each.
                            ln.Append("NUM_MATRICULA_CONTRIBUINTE   NUM_INSCRICAO_IMOBILIARIA   COD_RETORNO_TCE   DESCRIÇÃO");
                            arquivo.WriteLine(ln.ToString());
                            ln.Clear();

                            foreach (MensagemRetornoPropriedadeImobiliaria mensagem in mensagens)
                            {
                                ln.AppendFormat("{0,-29}{1,-28}{2,-18}{3}",
                                    mensagem.CodigoContribuinte,
                                    StringExtension.NrInscricaoImobiliariaFormatado(mensagem.CodTipoCadastro, mensagem.CodigoChaveInscricao),
                                    mensagem.CodigoRetornoTCE,
                                    mensagem.Descricao);
                                arquivo.WriteLine(ln.ToString());
                                ln.Clear();
                            }
                        }
                        arquivo.Close();
                        arquivo.Dispose();
                    }
                }
            }
            catch (Exception err)
            {
                // Only the original message text is appended; the caught exception is not attached
                // as inner exception.
                throw new Exception("Não foi possível gerar o arquivo de retorno do Cadastro Propriedade Imobiliária. Detalhes:" + err.Message);
            }
        }

        /// <summary>
        /// Carrega a tabela de tipos de condição de contribuinte
        /// </summary>
        private IEnumerable<TipoCondicaoContribuinte> CarregarTiposCondicaoContribuinteAR()
        {
            IEnumerable<TipoCondicaoContribuinte> listaToReturn = null;
            using (var repo = new TipoCondicaoContribuinteRepositorio())
            {
                try
                {
                    // ToList runs the query to completion before the repository is disposed at the
                    // end of the using block; a failure is rethrown with the original as inner
                    // exception.
                    listaToReturn = repo.ObterTodos().ToList();
                }
                catch (Exception err)
                {
                    throw new Exception("Não foi possível carregar tabela de tipos de condições de contribuinte.", err);
                }
            }
            return listaToReturn;
        }

        /// <summary>
        /// Converte um Tipo de Condição de Contribuinte AR para correspondente número do TCE
        /// </summary>
        private short ConverterCondicaoImovelProprietarioTCE(string condicaoContribuinteAR, Int16 codTipoCadastro)
        {
            // The condition code is matched case-insensitively, so "abc" finds a row whose
            // CODIGO_TABELA_CAMPO is "ABC".
            IEnumerable<TipoCondicaoContribuinte> correspondenciaTiposCondicaoContribuinte = tiposCondicaoContribuinte.Where(t => t.CODIGO_TABELA_CAMPO.Equals(condicaoContribuinteAR, StringComparison.InvariantCultureIgnoreCase));
            // No row with that code gives a NegocioException without a cadastro type; both callers
            // catch NegocioException and log it as a message for the candidate.
            if (correspondenciaTiposCondicaoContribuinte.FirstOrDefault() == null && correspondenciaTiposCondicaoContribuinte.Count() == 0)
            {
                throw new NegocioException("Não foi encontrado um Tipo de Condição de Contribuinte correspondente.");
            }

            // Rows exist for the code but none for this cadastro type: a second NegocioException
            // that names the type.
            if (!(correspondenciaTiposCondicaoContribuinte.Where(w => w.TIPO_CADASTRO == codTipoCadastro) != null && correspondenciaTiposCondicaoContribuinte.Where(w => w.TIPO_CADASTRO == codTipoCadastro).Count() > 0))
            {
                throw new NegocioException("Não foi encontrado um Tipo de Condição de Contribuinte correspondente para o tipo de cadastro " + codTipoCadastro.ToString() + ".");
            }

            // É necessário obter o correspondente levando-se em consideração o Tipo de Cadastro pois no processo de carregar os dados
            // é levado em consideração o Tipo de Cadastro selecionado na aba Geral
            return (short)correspondenciaTiposCondicaoContribuinte.Where(w => w.TIPO_CADASTRO == codTipoCadastro).FirstOrDefault().CODIGO_TCE;
        }

        /// <summary>
        /// Recupera registros de mensagem_retorno_prop_imobiliaria
        /// </summary>
        private IList<MensagemRetornoPropriedadeImobiliaria> ObterMensagemRetornoPropriedadeImobiliaria(Bimestre bimestre)
        {
            IList<MensagemRetornoPropriedadeImobiliaria> mensagensRetorno = new List<MensagemRetornoPropriedadeImobiliaria>();
            using (MensagemRetornoPropriedadeImobiliariaRepositorio repositorio = new MensagemRetornoPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    // A failed lookup cancels the repository transaction and returns the empty
                    // list created above instead of throwing.
                    mensagensRetorno = repositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }

            return mensagensRetorno;
        }

        /// <summary>
        /// Transmite o Cadastro Propriedade Imobiliária
        /// </summary>
        private IList<RetornoTCE> Transmitir(LoteCadastroPropriedadeImobiliaria lote, int qtdLoteEmEscala)
        {
            // Only records not yet Enviado are converted; TratarRetorno later finds each record by
            // comparing its ID, as a string, with a response entry's Chave.
            IEnumerable<CadastroPropriedadeImobiliariaDadosEnvio> dadosEnvio = ConverterParaDadosEnvio(lote.CadastrosPropriedadesImobiliarias, lote.Bimestre, lote.Ano);
            // ConverterParaDadosEnvio returns null when nothing is pending, so null and empty both
            // lead to a single response with only Mensagem and Status set.
            if (dadosEnvio == null || dadosEnvio.Count() == 0)
            {
                return new List<RetornoTCE>()
                {
                    new RetornoTCE(){
                        Mensagem = "Não foram encontrados cadastros propriedade imobiliária para envio." ,
                        Status = "OK"
                    }
                };
            }

            IList<RetornoTCE> mensagensRetorno = new List<RetornoTCE>();
            int qtdProcessada;

            // Pages of qtdLoteEmEscala entries: 250 pending at 100 per page are taken with Skip 0,
            // 100 and 200, giving pages of 100, 100 and 50 and three responses. The page size must
            // be greater than zero, or the counter never reaches the count.
            for (qtdProcessada = 0; qtdProcessada < dadosEnvio.Count(); qtdProcessada += qtdLoteEmEscala)
            {
                RetornoTCE retorno = new RetornoTCE();
                var listaPaginada = dadosEnvio.Skip(qtdProcessada).Take(qtdLoteEmEscala);
                // Each page is one transmitter call carrying the batch's year and bimester.
                retorno = transmissor.Transmitir(lote.Ano, lote.Bimestre, listaPaginada);
                mensagensRetorno.Add(retorno);
            }
            return mensagensRetorno;
        }

        /// <summary>
        /// Converte dados de PropriedadeImobiliaria para PropriedadeImobiliariaDadosEnvio
        /// </summary>
        private IEnumerable<CadastroPropriedadeImobiliariaDadosEnvio> ConverterParaDadosEnvio(IEnumerable<PropriedadeImobiliaria> listaPropriedadeImobiliaria, Int16 bimestre, Int16 ano)
        {
            // Stays null unless at least one record passes the filter, so callers get null rather
            // than an empty list when nothing is pending.
            List<CadastroPropriedadeImobiliariaDadosEnvio> list = null;
            // Vai excluir propriedades imobiliarias que já foram enviadas anteriormente e obtiveram sucesso. Isso para reduzir o tráfego de consultas 
            // e enviar somente novos registros ou com falha anteriormente
            listaPropriedadeImobiliaria = listaPropriedadeImobiliaria.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);

            if (listaPropriedadeImobiliaria != null && listaPropriedadeImobiliaria.Count() > 0)
            {
                list = new List<CadastroPropriedadeImobiliariaDadosEnvio>();
            }

            foreach (var proprieadeImobiliaria in listaPropriedadeImobiliaria)
            {
                list.Add(new CadastroPropriedadeImobiliariaDadosEnvio()
                {
                    Id = proprieadeImobiliaria.ID,
                    MatriculaContribuinte = proprieadeImobiliaria.Contribuinte.NrMatriculaContribuinte,
                    NumeroInscricaoImobiliaria = StringExtension.NrInscricaoImobiliariaFormatado(proprieadeImobiliaria.Cadastro.CodTipoCadastro, proprieadeImobiliaria.Cadastro.NrInscricaoImobiliaria),
                    DataAlteracaoTitularidade = proprieadeImobiliaria.DtAlteracaoTitularidade,
                    CondicaoImovelOuProprietario = proprieadeImobiliaria.CondicaoImovelProprietario,
                });
            }
            return list;
        }

        /// <summary>
        /// Obtém lote cadastro propriedade imobiliária
        /// </summary>
        private LoteCadastroPropriedadeImobiliaria ObterCadastroPropriedadeImobiliaria(Bimestre bimestre, IEnumerable<PropriedadeImobiliariaDTO> listaPropriedadeImobiliaria)
        {
            LoteCadastroPropriedadeImobiliaria lote = null;
            using (LoteCadastroPropriedadeImobiliariaRepositorio repositorio = new LoteCadastroPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    // The batch is identified by the year of the bimester's start date and the
                    // bimester number; the first match is used.
                    lote = repositorio.ObterTodos()
                               .OfType<LoteCadastroPropriedadeImobiliaria>()
                               .Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero)
                               .FirstOrDefault();

                    if (lote != null)
                    {
                        var linhas = lote.CadastrosPropriedadesImobiliarias;
                    }

                    // An existing batch gets the candidates merged in; otherwise a new batch is
                    // built from them.
                    if (lote != null)
                    {
                        AdicionarCadastroPropriedadeImobiliaria(bimestre, lote, listaPropriedadeImobiliaria);
                    }
                    else
                    {
                        lote = CriarLote(bimestre, listaPropriedadeImobiliaria);
                    }
                }
                catch (Exception err)
                {
                    throw new Exception("Não foi possível carregar dados do lote cadastro propriedade imobiliária.", err);
                }
            }
            // Saved through a separate repository after this one is disposed; reached only when
            // lookup and merge did not throw, so the batch is stored before any page is sent.
            SalvarAlterar(lote);
            return lote;
        }

        /// <summary>
        /// Obtém lote cadastro propriedade imobiliária
        /// </summary>
        public LoteCadastroPropriedadeImobiliaria ObterCadastroPropriedadeImobiliaria(Bimestre bimestre)
        {
            // Returns the stored batch, or null when none exists for the year and bimester; lookup
            // failures are rethrown wrapped.
            LoteCadastroPropriedadeImobiliaria lote = null;
            using (LoteCadastroPropriedadeImobiliariaRepositorio repositorio = new LoteCadastroPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    lote = repositorio.ObterTodos()
                               .OfType<LoteCadastroPropriedadeImobiliaria>()
                               .Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();

                    if (lote != null)
                    {
                        var linhas = lote.CadastrosPropriedadesImobiliarias;
                    }
                }
                catch (Exception err)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", err);
                }
            }
            return lote;
        }

        /// <summary>
        /// Complementa lote cadastro propriedade imobiliária
        /// </summary>
        private void AdicionarCadastroPropriedadeImobiliaria(Bimestre bimestre, LoteCadastroPropriedadeImobiliaria lote, IEnumerable<PropriedadeImobiliariaDTO> listaPropriedadeImobiliaria)
        {
            try
            {
                CadastroImobiliarioServico cadastroImobiliarioServico = new CadastroImobiliarioServico();
                ContribuinteServico contribuinteServico = new ContribuinteServico();
                // Both lists are loaded once per call and searched in memory for every candidate.
                List<Cadastro> lstCadastros = new CadastroImobiliarioServico().ObterListaCadastroImobiliario(bimestre);
                List<Contribuinte> lstContribuintes = new ContribuinteServico().ObterListaContribuinte(bimestre);

                foreach (PropriedadeImobiliariaDTO propriedadeImobiliariaNaoProcessado in listaPropriedadeImobiliaria)
                {
                    double codigoContribuinte = propriedadeImobiliariaNaoProcessado.CodigoContribuinte;
                    string codigoChaveInscricao = propriedadeImobiliariaNaoProcessado.CodigoChaveInscricao;
                    Int16 codTipoCadastro = propriedadeImobiliariaNaoProcessado.CodTipoCadastro;
                    try
                    {
                        // Only a cadastro and contributor already in situation Enviado are linked;
                        // without such a match the reference is null and the record is still built
                        // with it.
                        Cadastro cadastro = lstCadastros != null ? lstCadastros.FirstOrDefault(w => w.CodTipoCadastro == codTipoCadastro && w.NrInscricaoImobiliaria == codigoChaveInscricao && w.SituacaoEnvio == SituacaoEnvio.Enviado) : null;
                        // The contributor is matched by string: the candidate's double code goes
                        // through ToString, so 42 becomes "42".
                        Contribuinte contribuinte = lstContribuintes != null ? lstContribuintes.FirstOrDefault(w => w.NrMatriculaContribuinte == codigoContribuinte.ToString() && w.SituacaoEnvio == SituacaoEnvio.Enviado) : null;
                        // The condition conversion runs while the constructor arguments are
                        // evaluated; a NegocioException from it skips this candidate, is logged by
                        // the catch below, and the loop goes on.
                        PropriedadeImobiliaria propriedadeImobiliaria = new PropriedadeImobiliaria(
                            cadastro,
                            contribuinte,
                            propriedadeImobiliariaNaoProcessado.DataAlteracao,
                            ConverterCondicaoImovelProprietarioTCE(propriedadeImobiliariaNaoProcessado.TipoCondicaoContribuinte, codTipoCadastro));

                        // Adiciona cadastro propriedade imobiliária se ainda não está no lote
                        if (!lote.CadastrosPropriedadesImobiliarias.Any(c => c.Contribuinte.NrMatriculaContribuinte == codigoContribuinte.ToString() && c.Cadastro.CodTipoCadastro == codTipoCadastro && c.Cadastro.NrInscricaoImobiliaria == codigoChaveInscricao))
                        {
                            lote.AdicionarCadastroPropriedadeImobiliaria(propriedadeImobiliaria);
                        }
                        else // Não adiciona novamente se já foi processado
                        {
                            // Se existe, mas ainda não foi processado, atualiza os dados com os do registro não processado e já coloca no lote novamente
                            PropriedadeImobiliaria preprocessado = lote.CadastrosPropriedadesImobiliarias.Where(
                                c => c.Cadastro?.ID == cadastro?.ID && c.Contribuinte?.ID == contribuinte?.ID &&
                                c.DtAlteracaoTitularidade == propriedadeImobiliaria.DtAlteracaoTitularidade
                            ).FirstOrDefault();

                            // Entries already Enviado are left as they are; any other match is
                            // removed, overwritten with the fresh links, condition, date and
                            // situation, and added back, so the batch keeps one updated entry.
                            if (preprocessado != null && preprocessado.SituacaoEnvio != SituacaoEnvio.Enviado)
                            {
                                lote.RemoverPropriedadeImobiliaria(preprocessado);
                                preprocessado.Cadastro = cadastro;
                                preprocessado.Contribuinte = contribuinte;
                                preprocessado.CondicaoImovelProprietario = propriedadeImobiliaria.CondicaoImovelProprietario;
                                preprocessado.DtAlteracaoTitularidade = propriedadeImobiliaria.DtAlteracaoTitularidade;
                                preprocessado.SituacaoEnvio = propriedadeImobiliaria.SituacaoEnvio;
                                lote.AdicionarCadastroPropriedadeImobiliaria(preprocessado);
                            }
                        }
                    }
                    catch (NegocioException ne)
                    {
                        // Conversion failures become stored messages with return code 0 instead of
                        // stopping the batch; any other exception aborts the whole merge through
                        // the outer catch.
                        RegistrarMensagemRetornoPropriedadeImobiliaria(bimestre, propriedadeImobiliariaNaoProcessado.CodigoContribuinte, propriedadeImobiliariaNaoProcessado.CodTipoCadastro, propriedadeImobiliariaNaoProcessado.CodigoChaveInscricao, ne);
                    }
                }
            }
            catch (Exception err)
            {
                throw new Exception("Ocorreu uma falha ao adicionar contribuintes não transmitidos no lote.", err);
            }
        }

        /// <summary>
        /// Registra uma mensagem que não é caracterizada como retorno do TCE mas que será exibida na tela e gravada no arquivo txt
        /// </summary>
        private void RegistrarMensagemRetornoPropriedadeImobiliaria(
            Bimestre bimestre,
            double nrMatriculaContribuinte,
            Int16 codTipoCadastro,
            string nrInscricaoImobiliaria,
            NegocioException ne,
            long codigoRetornoTCE = 0)
        {
            using (MensagemRetornoPropriedadeImobiliariaRepositorio repositorio = new MensagemRetornoPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    // Year and bimester are narrowed to Int16, the contributor code is stored as
                    // the double's string form, and the NegocioException text becomes the
                    // description.
                    MensagemRetornoPropriedadeImobiliaria mensagem = new MensagemRetornoPropriedadeImobiliaria(
                        (Int16)(bimestre.DataInicial.Year),
                        (Int16)(bimestre.Numero),
                        nrMatriculaContribuinte.ToString(),
                        codTipoCadastro,
                        nrInscricaoImobiliaria,
                        DateTime.Now,
                        ne.Message,
                        codigoRetornoTCE
                    );

                    repositorio.AtualizarMensagemRetorno(mensagem);
                }
                catch (Exception)
                {
                    // Storage failures cancel the transaction and are not rethrown, so batch
                    // building continues without the message.
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Save ou Update no LoteCadastroPropriedadeImobiliaria
        /// </summary>
        private void SalvarAlterar(LoteCadastroPropriedadeImobiliaria lote)
        {
            using (LoteCadastroPropriedadeImobiliariaRepositorio repositorio = new LoteCadastroPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    // Insert or update; unlike the message helpers that swallow failures, this one
                    // rethrows after cancelling, so a batch that cannot be saved stops
                    // transmission.
                    repositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception err)
                {
                    repositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote.", err);
                }
            }
        }

        /// <summary>
        /// Cria um LoteCadastroPropriedadeImobiliaria
        /// </summary>
        private LoteCadastroPropriedadeImobiliaria CriarLote(Bimestre bimestre, IEnumerable<PropriedadeImobiliariaDTO> listaPropriedadeImobiliaria)
        {
            try
            {
                // Year comes from the bimester's start date, narrowed to Int16 like the bimester
                // number.
                LoteCadastroPropriedadeImobiliaria lote = new LoteCadastroPropriedadeImobiliaria((Int16)bimestre.DataInicial.Year, (Int16)bimestre.Numero);
                CadastroImobiliarioServico cadastroImobiliarioServico = new CadastroImobiliarioServico();
                ContribuinteServico contribuinteServico = new ContribuinteServico();
                // No duplicate check is made on this path: every candidate whose condition
                // converts is added.
                List<Cadastro> lstCadastros = new CadastroImobiliarioServico().ObterListaCadastroImobiliario(bimestre);
                List<Contribuinte> lstContribuintes = new ContribuinteServico().ObterListaContribuinte(bimestre);

                foreach (var propriedadeImobiliariaNaoProcessado in listaPropriedadeImobiliaria)
                {
                    try
                    {
                        // Links follow the same rule as the merge path: only Enviado cadastro and
                        // contributor matches, otherwise null.
                        PropriedadeImobiliaria propriedadeImobiliaria = new PropriedadeImobiliaria(
                            lstCadastros.FirstOrDefault(w => w.CodTipoCadastro == propriedadeImobiliariaNaoProcessado.CodTipoCadastro && w.NrInscricaoImobiliaria == propriedadeImobiliariaNaoProcessado.CodigoChaveInscricao && w.SituacaoEnvio == SituacaoEnvio.Enviado),
                            lstContribuintes.FirstOrDefault(w => w.NrMatriculaContribuinte == propriedadeImobiliariaNaoProcessado.CodigoContribuinte.ToString() && w.SituacaoEnvio == SituacaoEnvio.Enviado),
                            propriedadeImobiliariaNaoProcessado.DataAlteracao,
                            ConverterCondicaoImovelProprietarioTCE(propriedadeImobiliariaNaoProcessado.TipoCondicaoContribuinte, propriedadeImobiliariaNaoProcessado.CodTipoCadastro));
                        lote.AdicionarCadastroPropriedadeImobiliaria(propriedadeImobiliaria);
                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoPropriedadeImobiliaria(bimestre, propriedadeImobiliariaNaoProcessado.CodigoContribuinte, propriedadeImobiliariaNaoProcessado.CodTipoCadastro, propriedadeImobiliariaNaoProcessado.CodigoChaveInscricao, ne);
                    }
                }
                return lote;
            }
            catch (Exception err)
            {
                throw new Exception("Não foi possível criar novo lote.", err);
            }
        }

        /// <summary>
        /// Atualiza lote CadastroPropriedadeImobiliária com o Retorno do TCE e retorna as mensagens trocadas
        /// </summary>
        private IEnumerable<MensagemRetornoPropriedadeImobiliaria> TratarRetorno(RetornoTCE retorno, ref LoteCadastroPropriedadeImobiliaria lote)
        {
            List<MensagemRetornoPropriedadeImobiliaria> mensagensRetorno = new List<MensagemRetornoPropriedadeImobiliaria>();
            // A response whose status is not OK throws with its Mensagem as inner exception; an OK
            // response with no Dados yields no messages.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    // Trata o retorno de cada registro enviado
                    foreach (RetornoTCEEntry item in retorno.Dados)
                    {
                        // Each entry's Valor is read by reflection through properties named
                        // mensagem and codigo, and both are turned into strings.
                        string mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        string codigoRetorno = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();

                        // The "already registered" code counts as a success, so a record the court
                        // already holds is marked Enviado and is not sent again on later runs.
                        if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigoRetorno == PROPRIEDADE_IMOBILIARIO_JA_CADASTRADO)
                        {
                            // The sent record is found by comparing its ID, as a string, with the
                            // entry's Chave.
                            PropriedadeImobiliaria propriedadeImobiliaria = lote.CadastrosPropriedadesImobiliarias.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            propriedadeImobiliaria.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);


                            // A record built without a matching Enviado Cadastro or
                            // Contribuinte has a null navigation here. For such records no stored
                            // message is removed, and on failure no message is created.
                            if (propriedadeImobiliaria.Cadastro != null && propriedadeImobiliaria.Contribuinte != null)
                            {
                                // Deleting this record's stored messages keeps it out of a later
                                // failure report.
                                RemoverMensagemRetornoCadastroPropriedadeImobiliaria(propriedadeImobiliaria.Cadastro.CodTipoCadastro, propriedadeImobiliaria.Cadastro.NrInscricaoImobiliaria, propriedadeImobiliaria.Contribuinte.NrMatriculaContribuinte, lote.Bimestre, lote.Ano);
                            }
                        }
                        else // Se teve algum retorno com falha
                        {
                            // Marking the record Erro keeps it out of the Enviado filter, so
                            // ConverterParaDadosEnvio picks it up again on the next run.
                            PropriedadeImobiliaria propriedadeImobiliaria = lote.CadastrosPropriedadesImobiliarias.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            propriedadeImobiliaria.AlterarSituacaoEnvio(SituacaoEnvio.Erro);

                            if (propriedadeImobiliaria.Cadastro != null && propriedadeImobiliaria.Contribuinte != null)
                            {
                                // The message keeps the TCE's text and the codigo parsed as long;
                                // it is returned rather than saved here, and the caller stores it
                                // with SalvarAlterar.
                                mensagensRetorno.Add(new MensagemRetornoPropriedadeImobiliaria(lote.Ano, lote.Bimestre, propriedadeImobiliaria.Contribuinte?.NrMatriculaContribuinte, propriedadeImobiliaria.Cadastro.CodTipoCadastro, propriedadeImobiliaria.Cadastro?.NrInscricaoImobiliaria, DateTime.Now, mensagem, long.Parse(codigoRetorno)));
                            }
                        }
                    }
                }
            }
            else
            {
                throw new Exception("Erro ao enviar arquivo de cadastro propriedade imobiliária.", new Exception(retorno.Mensagem));
            }
            return mensagensRetorno;
        }

        /// <summary>
        /// Deletes the stored messages that match the record's cadastro type, inscription,
        /// contributor number, bimester and year; a failure cancels the transaction and is not
        /// rethrown.
        /// </summary>
        private void RemoverMensagemRetornoCadastroPropriedadeImobiliaria(Int16 codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, Int16 bimestre, Int16 ano)
        {
            using (MensagemRetornoPropriedadeImobiliariaRepositorio repositorio = new MensagemRetornoPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    repositorio.RemoverMensagemRetornoCadastroPropriedadeImobiliaria(codTipoCadastro, nrInscricaoImobiliaria, nrMatriculaContribuinte, bimestre, ano);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Register an specific message in the database
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoPropriedadeImobiliaria> mensagensRetorno)
        {
            // No try/catch here: a failure while saving a message propagates to
            // TransmitirPropriedadeImobiliariaServico, after the messages before it have already
            // been passed to the repository.
            using (MensagemRetornoPropriedadeImobiliariaRepositorio repositorio = new MensagemRetornoPropriedadeImobiliariaRepositorio())
            {
                foreach (MensagemRetornoPropriedadeImobiliaria mensagem in mensagensRetorno)
                {
                    repositorio.AtualizarMensagemRetorno(mensagem);
                }
            }
        }

        /// <summary>
        /// Delete the return messages of the bimester
        /// </summary>
        private void LimparMensagemRetornoPropriedadeImobiliaria(Bimestre bimestre)
        {
            using (MensagemRetornoPropriedadeImobiliariaRepositorio repositorio = new MensagemRetornoPropriedadeImobiliariaRepositorio())
            {
                try
                {
                    // Removes all stored messages of the bimester; a failure cancels the
                    // transaction and is not rethrown, so transmission continues with the older
                    // messages still in place.
                    repositorio.LimparMensagemRetornoPropriedadeImobiliaria(bimestre);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }
    }
}
