/*
 * Builds and sends each bimester's real-estate registration lot to the TCE SC. The public
 * constructor loads system parameters and both type lookup tables, then creates the transmitter
 * from the stored credentials. TransmitirCadastroImobiliario reads source records through
 * CadastroDAO and merges them into the stored lot for the bimester, or creates a new lot. It then
 * sends the unsent records in chunks and writes each chunk's results back as record statuses and
 * return messages. Records that fail validation or type conversion are kept out of the lot, and a
 * return message is stored for them instead. The other public methods read stored lots and records
 * back, and CriarArquivoRetorno writes a text report of sent records or of stored failure
 * messages.
 */
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Transmissao;
using NHibernate.Linq;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// Cadastros Imobiliários - Tribunal de Contas de Santa Catarina (TCE SC).
    /// </summary>
    public class CadastroImobiliarioServico
    {
        /// <summary>
        /// Reads the source records for a bimester's date range. Only the public constructor sets
        /// it.
        /// </summary>
        private CadastroDAO cadastroDAO;
        /// <summary>
        /// Sends chunks of records to the TCE SC. The public constructor builds it once from the
        /// Usuario, Senha and UGMunicipio parameters.
        /// </summary>
        private CadastroImobiliarioTransmissor transmissor;

        /// <summary>
        /// Parameters loaded for cadastro types 0 to 3. They supply the transmitter credentials and
        /// are also passed to CadastroDAO when records are read.
        /// </summary>
        private IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Maps an AR usage code (CODIGO_TABELA_CAMPO) to a TCE code (CODIGO_TCE) per
        /// TIPO_CADASTRO. It is loaded in full by the constructor and narrowed to a single type
        /// when a run starts.
        /// </summary>
        private IEnumerable<TipoUtilizacaoImovel> tipoDeUtilizacaoDoImovel;
        /// <summary>
        /// Maps an AR property type code to a TCE code per TIPO_CADASTRO. It is loaded and narrowed
        /// in the same way as the usage lookup.
        /// </summary>
        private IEnumerable<TipoImovel> tipoDeImovel;

        /// <summary>
        /// TratarRetorno handles this return code like an OK message: the record is marked Enviado
        /// and its stored message is removed rather than logged as an error.
        /// </summary>
        private const string IMOVEL_JA_CADASTRADO = "2020017";

        /// <summary>
        /// The order of steps matters here: the parameters must be loaded before the transmitter is
        /// built, because the credentials are read from them.
        /// </summary>
        public CadastroImobiliarioServico()
        {
            if (cadastroDAO == null)
            {
                cadastroDAO = new CadastroDAO();
            }

            // Parameters are requested for cadastro types 0, 1, 2 and 3.
            List<short> tiposDeCadastroImobiliario = new List<short>() { 0, 1, 2, 3 };

            parametros = new ParametroSistemaIA().CarregarParametros(tiposDeCadastroImobiliario);

            // Both lookup tables are materialized as lists here, so later filtering runs in memory
            // without the repositories.
            tipoDeUtilizacaoDoImovel = CarregarTipoDeUtilizacaoDoImovel();

            tipoDeImovel = CarregarTipoDeImovel();

            if (transmissor == null)
            {
                // Each key is matched case-insensitively. The parameters must contain Usuario,
                // Senha and UGMunicipio: FirstOrDefault yields null for a missing key, and reading
                // Valor from null throws.
                string usuario = parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string senha = parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string nomeUG = parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;

                // The Senha parameter is decrypted before it reaches the transmitter. The user and
                // UG name are passed exactly as read.
                Criptografia criptografia = new Criptografia(string.Empty);

                transmissor = new CadastroImobiliarioTransmissor(nomeUG, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// Sets only the transmitter. The DAO, parameters and lookup tables stay null, so methods
        /// that read them cannot work on an instance built this way.
        /// </summary>
        private CadastroImobiliarioServico(CadastroImobiliarioTransmissor transmissor)
        {
            this.transmissor = transmissor;
        }

        /// <summary>
        /// Transmite o Cadastro Imobiliario - processo Principal.
        /// </summary>
        /// <param name="bimestre">Bimestre do Lote</param>
        /// <param name="qtdLoteEmEscala">Quantidade de Lote em escala</param>
        /// <param name="tipoCadastro">Tipo de cadastro</param>
        /// <returns>Lista de RetornosTCE</returns>
        public IList<RetornoTCE> TransmitirCadastroImobiliario(Bimestre bimestre, int qtdLoteEmEscala, short tipoCadastro)
        {
            // Asks the message repository to clear this bimester's stored messages before the lot
            // is rebuilt. Any failure there is swallowed and does not stop the run.
            LimparMensagemRetornoCadastroImobiliario(bimestre);

            // Also narrows both lookup fields to tipoCadastro. Every conversion made while the lot
            // is built depends on that narrowing.
            IEnumerable<CadastroDTO> listaCadastroImobiliario = ObterListaCadastroImobiliario(bimestre, tipoCadastro);

            // Finds or creates the bimester's lot, merges the new records into it and saves it
            // before anything is sent.
            LoteCadastroImobiliario loteCadastroImobiliario = ObterLoteCadastroImobiliario(bimestre, listaCadastroImobiliario);

            // Yields one RetornoTCE per chunk, or a single synthetic OK return when nothing is
            // left to send.
            IList<RetornoTCE> retornosTCE = Transmitir(loteCadastroImobiliario, qtdLoteEmEscala);

            foreach (RetornoTCE retorno in retornosTCE)
            {
                // Marks the lot's records as Enviado or Erro from this return and collects error
                // messages. A non-OK status throws here and ends the loop.
                IEnumerable<MensagemRetornoCadastroImobiliario> mensagensRetorno = TratarRetorno(retorno, ref loteCadastroImobiliario);

                // The lot is saved after every chunk, so statuses from chunks already handled stay
                // stored even if a later return throws.
                SalvarAlterar(loteCadastroImobiliario);
                SalvarAlterar(mensagensRetorno);
            }

            return retornosTCE;
        }

        /// <summary>
        /// Obtém o Lote.
        /// </summary>
        /// <param name="bimestre">O bimestre.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">Ocorreu uma falha ao buscar o lote.</exception>
        public LoteCadastroImobiliario ObterLoteCadastroImobiliario(Bimestre bimestre)
        {
            using (LoteCadastroImobiliarioRepositorio loteCadastroImboliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    // Picks the lot whose Ano equals the year of DataInicial and whose Bimestre
                    // equals Numero. The result is null when no such lot exists.
                    LoteCadastroImobiliario loteCadastroImobiliario =
                        loteCadastroImboliarioRepositorio.ObterTodos()
                        .OfType<LoteCadastroImobiliario>()
                            .Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero)
                            .FirstOrDefault();

                    var cadastrosImobiliarios = loteCadastroImobiliario?.CadastrosImobiliarios;

                    return loteCadastroImobiliario;
                }
                catch (Exception ex)
                {
                    // Every failure is rethrown as a general Exception, with the original kept as
                    // the inner exception.
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", ex);
                }
            }
        }

        /// <summary>
        /// Obtém uma lista de cadastros.
        /// </summary>
        /// <param name="bimestre">O bimestre.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">Ocorreu uma falha ao buscar o lote.</exception>
        public List<Cadastro> ObterListaCadastroImobiliario(Bimestre bimestre)
        {
            IList<LoteCadastroImobiliario> loteCadastroImobiliario;

            using (LoteCadastroImobiliarioRepositorio loteCadastroImobiliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    // Gathers every stored lot. FetchMany loads each lot's CadastrosImobiliarios
                    // in the same query, before the repository is disposed at the end of the using
                    // block.
                    loteCadastroImobiliario =
                    loteCadastroImobiliarioRepositorio.ObterTodos()
                    .OfType<LoteCadastroImobiliario>()
                    .FetchMany(f => f.CadastrosImobiliarios).ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", ex);
                }
            }

            // Flattens the records of all lots into one list. The list is empty when there are no
            // lots.
            List<Cadastro> cadastroImobiliario = new List<Cadastro>();

            foreach (LoteCadastroImobiliario lote in loteCadastroImobiliario)
            {
                cadastroImobiliario.AddRange(lote.CadastrosImobiliarios);
            }

            return cadastroImobiliario;
        }

        /// <summary>
        /// Writes a text report under a per-bimester folder. Enviado lists the lot's sent records,
        /// and Erro lists the stored return messages. Any other situation creates the folders but
        /// writes no file.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                // Both the base folder and the bimester subfolder are created on demand, so the
                // file constructor never meets a missing path.
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                {
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);
                }

                // The subfolder name is the year followed by the bimester padded to two digits.
                // For example, Numero 3 becomes "03", giving year + "03" under the base folder.
                string diretorioComBimestre = string.Format("{0}\\{1}{2}", diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, bimestre.Numero.ToString("D2"));

                if (!Directory.Exists(diretorioComBimestre))
                {
                    Directory.CreateDirectory(diretorioComBimestre);
                }

                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The file name carries the current time. Its "hh" field uses the 12-hour
                    // clock.
                    StreamWriter sw = new StreamWriter(string.Format(@"{0}\CadastroImobiliarioSucesso_{1}.txt", diretorioComBimestre, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));

                    System.Text.StringBuilder linha = new System.Text.StringBuilder();

                    linha.Append("**********************   CADASTROS IMOBILIÁRIOS ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    sw.WriteLine(linha.ToString());

                    linha.Clear();

                    sw.WriteLine(@"  ");

                    linha.Clear();
                    linha.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(linha.ToString());

                    linha.Clear();

                    sw.WriteLine(@"  ");

                    linha.Clear();
                    linha.Append("NUM_INSCRICAO_IMOBILIARIA\t     DATA_ATUALIZACAO_CADASTRAL");
                    sw.WriteLine(linha.ToString());

                    linha.Clear();

                    // If no lot exists, the null-conditional chain yields null for the whole
                    // expression. The report then keeps only its headers.
                    IEnumerable<Cadastro> cadastrosImoveisSucessos = ObterLoteCadastroImobiliario(bimestre)?.CadastrosImobiliarios.Where(w => w.SituacaoEnvio == situacaoEnvio);

                    if (cadastrosImoveisSucessos != null)
                    {
                        foreach (Cadastro cadastro in cadastrosImoveisSucessos)
                        {
                            // The formatted inscription is left-aligned in 37 characters, so the
                            // update date lines up under the second header column.
                            linha.AppendFormat("{0,-37}{1}", 
                                StringExtension.NrInscricaoImobiliariaFormatado(cadastro.CodTipoCadastro, cadastro.NrInscricaoImobiliaria),
                                cadastro.DtAtualizacaoCadastral);

                            sw.WriteLine(linha.ToString());

                            linha.Clear();
                        }
                    }

                    // Close flushes the buffered lines to disk. Without it the file could stay
                    // empty or partial.
                    sw.Close();
                    sw.Dispose();
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    // The failure report uses the same folder and timestamp format as the success
                    // report, with a different file prefix.
                    StreamWriter sw = new StreamWriter(string.Format(@"{0}\CadastroImobiliarioFalhaEnvio_{1}.txt", diretorioComBimestre, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));

                    System.Text.StringBuilder linha = new System.Text.StringBuilder();

                    linha.Append("**********************   CADASTROS IMOBILIÁRIOS COM FALHA PARA ENVIO TCE SC   *********************");
                    sw.WriteLine(linha.ToString());

                    linha.Clear();

                    sw.WriteLine(@"  ");

                    linha.Clear();
                    linha.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(linha.ToString());

                    linha.Clear();

                    sw.WriteLine(@"  ");

                    linha.Clear();

                    // Lists all stored messages for the bimester, not only those from the last
                    // run. If the read fails, the list is empty.
                    var cadastrosImobiliariosComFalha = ObterMensagemRetornoCadastroImobiliario(bimestre);

                    // The column header is written only when there is at least one message. An
                    // empty result leaves a file with just the title and bimester lines.
                    if (cadastrosImobiliariosComFalha.Count > 0)
                    {
                        linha.Append("NUM_INSCRICAO_IMOBILIARIA    COD_RETORNO_TCE  DESCRIÇÃO");
                        sw.WriteLine(linha.ToString());

                        linha.Clear();

                        foreach (MensagemRetornoCadastroImobiliario cadastrosImobiliarioComFalha in cadastrosImobiliariosComFalha)
                        {
                            // Widths of 29 and 17 characters align the inscription and TCE return
                            // code with the header columns. The description runs free to the
                            // line's end.
                            linha.AppendFormat("{0,-29}{1,-17}{2}",
                                StringExtension.NrInscricaoImobiliariaFormatado(cadastrosImobiliarioComFalha.CodTipoCadastro, cadastrosImobiliarioComFalha.NumeroInscricaoImobiliaria),
                                cadastrosImobiliarioComFalha.CodigoRetornoTCE,
                                cadastrosImobiliarioComFalha.Descricao);

                            sw.WriteLine(linha.ToString());

                            linha.Clear();
                        }
                    }

                    sw.Close();
                    sw.Dispose();
                }
            }
            catch (Exception ex)
            {
                // Only the message text of the failure is carried over. The original exception is
                // not attached as the inner exception.
                throw new Exception("Não foi possível gerar o arquivo de retorno do Cadastro Imobiliário. Detalhes:" + ex.Message);
            }
        }

        /// <summary>
        /// Reads stored return messages for a bimester for the failure report.
        /// </summary>
        private IList<MensagemRetornoCadastroImobiliario> ObterMensagemRetornoCadastroImobiliario(Bimestre bimestre)
        {
            IList<MensagemRetornoCadastroImobiliario> mensagensRetorno = new List<MensagemRetornoCadastroImobiliario>();

            using (MensagemRetornoCadastroImobiliarioRepositorio mensagemRetornoCadastroImobiliarioRepositorio = new MensagemRetornoCadastroImobiliarioRepositorio())
            {
                try
                {
                    mensagensRetorno = mensagemRetornoCadastroImobiliarioRepositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception)
                {
                    // A read failure is not rethrown. The transaction is cancelled and the empty
                    // list created above is returned.
                    mensagemRetornoCadastroImobiliarioRepositorio.CancelarTransacao();
                }
            }

            return mensagensRetorno;
        }

        private IEnumerable<CadastroDTO> ObterListaCadastroImobiliario(Bimestre bimestre, short ptipoCadastro)
        {
            // Reassigns the shared lookup fields with deferred filters stacked on the loaded
            // lists. A second call with a different type would stack another filter, so one
            // instance effectively serves one tipoCadastro.
            tipoDeUtilizacaoDoImovel = tipoDeUtilizacaoDoImovel.Where(x => x.TIPO_CADASTRO == ptipoCadastro);

            tipoDeImovel = tipoDeImovel.Where(x => x.TIPO_CADASTRO == ptipoCadastro);

            // The DAO receives the bimester's start and end dates, the parameters and the narrowed
            // lookups, and returns the source records to be merged.
            return cadastroDAO.ObterCadastroImobiliario(bimestre.DataInicial, bimestre.DataFinal, parametros, tipoDeUtilizacaoDoImovel, tipoDeImovel, ptipoCadastro);
        }

        private IEnumerable<TipoUtilizacaoImovel> CarregarTipoDeUtilizacaoDoImovel()
        {
            IEnumerable<TipoUtilizacaoImovel> tipoDeUtilizacaoDoImovel = null;

            using (TipoUtilizacaoImovelRepositorio tipoUtilizacaoImovelRepositorio = new TipoUtilizacaoImovelRepositorio())
            {
                try
                {
                    // ToList loads every row while the repository is still open. The returned list
                    // needs no database access later.
                    tipoDeUtilizacaoDoImovel = tipoUtilizacaoImovelRepositorio.ObterTodos().ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de tipos de utilização do imóvel.", ex);
                }
            }

            return tipoDeUtilizacaoDoImovel;
        }

        /// <summary>
        /// Returns the first Enviado record in the bimester's lot with the given type and
        /// inscription. The result is null when there is no lot or no such record.
        /// </summary>
        public Dominio.Cadastro ObterCadastroImobiliarioPelaChaveInscricao(Bimestre bimestre, short codTipoCadastro, string codigoChaveInscricao)
        {
            Dominio.Cadastro cadastro = null;

            using (LoteCadastroImobiliarioRepositorio loteCadastroImboliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    // Ano and Bimestre are matched in the same way as in the other lot lookups:
                    // year of DataInicial and bimester Numero.
                    IReadOnlyCollection<Dominio.Cadastro> cadastroImobiliarios = loteCadastroImboliarioRepositorio.ObterTodos()
                        .OfType<LoteCadastroImobiliario>()
                        .Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero)
                        .FirstOrDefault()?.CadastrosImobiliarios;

                    if (cadastroImobiliarios != null)
                    {
                        // Only records already sent successfully qualify. Records in Erro or any
                        // other state are ignored by this lookup.
                        cadastro = cadastroImobiliarios.Where(w => w.CodTipoCadastro == codTipoCadastro && w.NrInscricaoImobiliaria == codigoChaveInscricao && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de cadastro imobiliário.", ex);
                }
            }

            return cadastro;
        }

        /// <summary>
        /// Returns the record with the given ID from the bimester's lot, whatever its send status.
        /// The result is null when there is no lot or no match.
        /// </summary>
        public Dominio.Cadastro ObterCadastroImobiliarioPeloID(Bimestre bimestre, long ID)
        {
            Dominio.Cadastro cadastro = null;

            using (LoteCadastroImobiliarioRepositorio loteCadastroImboliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    IReadOnlyCollection<Dominio.Cadastro> cadastroImobiliarios = loteCadastroImboliarioRepositorio.ObterTodos()
                        .OfType<LoteCadastroImobiliario>()
                        .Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault()?.CadastrosImobiliarios;

                    if (cadastroImobiliarios != null)
                    {
                        cadastro = cadastroImobiliarios.Where(w => w.ID == ID).FirstOrDefault();
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de cadastro imobiliário.", ex);
                }
            }

            return cadastro;
        }

        /// <summary>
        /// Loads the property type lookup in full. A load failure is rethrown wrapped, which makes
        /// the public constructor fail.
        /// </summary>
        private IEnumerable<TipoImovel> CarregarTipoDeImovel()
        {
            IEnumerable<TipoImovel> tipoDeImovel = null;

            using (TipoImovelRepositorio tipoImovelRepositorio = new TipoImovelRepositorio())
            {
                try
                {
                    tipoDeImovel = tipoImovelRepositorio.ObterTodos().ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de tipos de imóvel.", ex);
                }
            }

            return tipoDeImovel;
        }

        /// <summary>
        /// Finds the bimester's lot and merges the new records into it, or creates a new lot when
        /// none exists. Either way the lot is saved before being returned.
        /// </summary>
        private LoteCadastroImobiliario ObterLoteCadastroImobiliario(Bimestre bimestre, IEnumerable<CadastroDTO> listaCadastroImobiliario)
        {
            LoteCadastroImobiliario loteCadastroImobiliario = null;

            using (LoteCadastroImobiliarioRepositorio loteCadastroImboliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    loteCadastroImobiliario = loteCadastroImboliarioRepositorio.ObterTodos().OfType<LoteCadastroImobiliario>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();

                    if (loteCadastroImobiliario != null)
                    {
                        var cadastrosImobiliarios = loteCadastroImobiliario.CadastrosImobiliarios;
                    }

                    // An existing lot keeps its sent records and gets new or updated unsent ones.
                    // A missing lot is built from scratch from the same list.
                    if (loteCadastroImobiliario != null)
                    {
                        AdicionarCadastroImobiliarioNaoTransmitidos(bimestre, loteCadastroImobiliario, listaCadastroImobiliario);
                    }
                    else
                    {
                        loteCadastroImobiliario = CriarLote(bimestre, listaCadastroImobiliario);
                    }
                }
                catch (Exception ex)
                {
                    // A failure while building is wrapped once more. Per-record validation errors
                    // never reach this point, because they are caught and logged per record.
                    throw new Exception("Ocorreu falha ao buscar o lote.", ex);
                }
            }

            // Saving happens after the repository above is disposed, through a separate repository
            // in SalvarAlterar. This gives a new lot its IDs before transmission uses them.
            SalvarAlterar(loteCadastroImobiliario);

            return loteCadastroImobiliario;
        }

        /// <summary>
        /// Merges source records into an existing lot. A record is added when its type, inscription
        /// and update date are new. Otherwise the lot's matching record is refreshed, unless it was
        /// already sent.
        /// </summary>
        private void AdicionarCadastroImobiliarioNaoTransmitidos(Bimestre bimestre, LoteCadastroImobiliario lote, IEnumerable<CadastroDTO> listaCadastroImobiliario)
        {
            try
            {
                // Each record is handled on its own. A NegocioException for one record is logged
                // and the loop goes on with the next.
                foreach (CadastroDTO cadastroImobiliarioNaoProcessado in listaCadastroImobiliario)
                {
                    short codTipoCadastro = cadastroImobiliarioNaoProcessado.CodTipoCadastro;
                    string numeroInscricaoImobiliaria = cadastroImobiliarioNaoProcessado.NumeroInscricaoImobiliaria.ToString();
                    DateTime dataAtualizacaoCadastral = cadastroImobiliarioNaoProcessado.DataAtualizacaoCadastral;

                    try
                    {
                        // Rejects a record whose key triple appears more than once in the source
                        // list.
                        ValidarNumeroInscricaoImobiliaria(codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral, listaCadastroImobiliario);

                        // Checks for an existing lot record with the same type, inscription and
                        // update date. Only a match on all three counts as already present.
                        if (!lote.CadastrosImobiliarios.Any(c => c.CodTipoCadastro == codTipoCadastro && c.NrInscricaoImobiliaria == numeroInscricaoImobiliaria && c.DtAtualizacaoCadastral == dataAtualizacaoCadastral))
                        {
                            // The type conversions run inside this call and can throw
                            // NegocioException when a code has no TCE counterpart.
                            var cadastroImobiliario = CriaCadastroImobiliarioIA(cadastroImobiliarioNaoProcessado, codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral);

                            lote.AdicionarCadastroImobiliario(cadastroImobiliario);
                        }
                        else
                        {
                            // This lookup matches on type and inscription only, and takes the
                            // first lot record for that pair.
                            var cadastroImobiliario = lote.CadastrosImobiliarios.Where(c => c.CodTipoCadastro == codTipoCadastro && c.NrInscricaoImobiliaria == numeroInscricaoImobiliaria).FirstOrDefault();

                            //Caso o cadastro imobiliário já esteja enviado com sucesso não será transmitido novamente.
                            if (cadastroImobiliario.SituacaoEnvio == SituacaoEnvio.Enviado)
                            {
                                // A record already sent successfully is never changed or resent,
                                // even if the source data differ.
                                continue;
                            }

                            // A temporary record is built only to reuse the conversion logic. Its
                            // field values are copied into the existing entity, which keeps its
                            // identity.
                            var cadastroImobiliarioTemp = CriaCadastroImobiliarioIA(cadastroImobiliarioNaoProcessado, codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral);

                            // The existing entity is taken out of the lot, updated field by field
                            // and then added back.
                            lote.RemoverCadastroImobiliaria(cadastroImobiliario);

                            cadastroImobiliario.CodTipoCadastro = cadastroImobiliarioTemp.CodTipoCadastro;
                            cadastroImobiliario.NovoNrInscricaoCadastral = cadastroImobiliarioTemp.NovoNrInscricaoCadastral;
                            cadastroImobiliario.NrImovel = cadastroImobiliarioTemp.NrImovel;
                            cadastroImobiliario.SituacaoEnvio = cadastroImobiliarioTemp.SituacaoEnvio;
                            cadastroImobiliario.TipoImovel = cadastroImobiliarioTemp.TipoImovel;
                            cadastroImobiliario.TipoUtilizacaoImovel = cadastroImobiliarioTemp.TipoUtilizacaoImovel;
                            cadastroImobiliario.ValorVenalImovel = cadastroImobiliarioTemp.ValorVenalImovel;
                            cadastroImobiliario.NrInscricaoImobiliaria = cadastroImobiliarioTemp.NrInscricaoImobiliaria;

                            cadastroImobiliario.AreaEdificadaImovel = cadastroImobiliarioTemp.AreaEdificadaImovel;
                            cadastroImobiliario.AreaTerritorialTotalImovel = cadastroImobiliarioTemp.AreaTerritorialTotalImovel;
                            cadastroImobiliario.ComplementoEnderecoImovel = cadastroImobiliarioTemp.ComplementoEnderecoImovel;
                            cadastroImobiliario.CEPImovel = cadastroImobiliarioTemp.CEPImovel;
                            cadastroImobiliario.TipoImovel = cadastroImobiliarioTemp.TipoImovel;
                            cadastroImobiliario.DescricaoLogradouroImovel = cadastroImobiliarioTemp.DescricaoLogradouroImovel;
                            cadastroImobiliario.BairroImovel = cadastroImobiliarioTemp.BairroImovel;

                            // Re-adding puts the updated entity back in the lot. SituacaoEnvio
                            // comes from the newly built record, which makes it eligible for
                            // sending again.
                            lote.AdicionarCadastroImobiliario(cadastroImobiliario);
                        }
                    }
                    catch (NegocioException ne)
                    {
                        // The rejection is stored as a return message under the record's type and
                        // inscription, with return code 0.
                        RegistrarMensagemRetornoCadastroImobiliario(bimestre, codTipoCadastro, numeroInscricaoImobiliaria, ne);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Ocorreu uma falha ao adicionar cadastros imobiliários não transmitidos no lote.", ex);
            }
        }

        /// <summary>
        /// Looks up the TCE code for an AR usage code within one cadastro type, comparing codes
        /// case-insensitively.
        /// </summary>
        private short ConverterTipoUtilizacaoARParaTipoUtilizacaoTCE(string tipoUtilizacao, short ptipoCadastro)
        {
            // This reads the shared field, which earlier narrowing may already have limited to one
            // type.
            var tiposUtilizacaoImovel = tipoDeUtilizacaoDoImovel.Where(t => t.TIPO_CADASTRO == ptipoCadastro && t.CODIGO_TABELA_CAMPO.Equals(tipoUtilizacao, StringComparison.InvariantCultureIgnoreCase));

            // When nothing matches, a NegocioException is thrown. The caller logs it, and the
            // record is left out of the lot.
            if (tiposUtilizacaoImovel.FirstOrDefault() == null && tiposUtilizacaoImovel.Count() == 0)
            {
                throw new NegocioException("Não foi encontrado um Tipo de Utilização do TCE correspondente ao Tipo de Utilização do AR.");
            }

            // The first match wins when several rows share the same code, and its CODIGO_TCE is
            // cast to short.
            return (short)tiposUtilizacaoImovel.FirstOrDefault().CODIGO_TCE;
        }

        /// <summary>
        /// Looks up the TCE code for an AR property type code. It follows the same rules as the
        /// usage conversion: type filter, case-insensitive match and first match wins.
        /// </summary>
        private short ConverterTipoImovelARParaTipoImovelTCE(string tipoImovel, short ptipoCadastro)
        {
            var tiposImovel = tipoDeImovel.Where(t => t.TIPO_CADASTRO == ptipoCadastro && t.CODIGO_TABELA_CAMPO.Equals(tipoImovel, StringComparison.InvariantCultureIgnoreCase));

            if (tiposImovel.FirstOrDefault() == null && tiposImovel.Count() == 0)
            {
                throw new NegocioException("Não foi encontrado um Tipo de Imóvel do TCE correspondente ao Tipo de Imóvel do AR.");
            }

            return (short)tiposImovel.FirstOrDefault().CODIGO_TCE;
        }

        /// <summary>
        /// Stores one return message for a record rejected before sending. codigoRetornoTCE
        /// defaults to 0 because no TCE return exists yet.
        /// </summary>
        private void RegistrarMensagemRetornoCadastroImobiliario(Bimestre bimestre, short codTipoCadastro, string nrMatriculaContribuinte, NegocioException ne, long codigoRetornoTCE = 0)
        {
            using (MensagemRetornoCadastroImobiliarioRepositorio mensagemRetornoCadastroImobiliarioRepositorio = new MensagemRetornoCadastroImobiliarioRepositorio())
            {
                try
                {
                    // The year and bimester come from the Bimestre argument, and the message text
                    // comes from the exception. Callers pass the inscription number as the third
                    // key value.
                    MensagemRetornoCadastroImobiliario mensagemRetornoCadastroImobiliario =
                        new MensagemRetornoCadastroImobiliario((short)bimestre.DataInicial.Year, (short)bimestre.Numero, codTipoCadastro, nrMatriculaContribuinte,
                        DateTime.Now, ne.Message, codigoRetornoTCE);

                    mensagemRetornoCadastroImobiliarioRepositorio.AtualizarMensagemRetorno(mensagemRetornoCadastroImobiliario);
                }
                catch (Exception)
                {
                    // A storage failure is swallowed after the transaction is cancelled, so one
                    // record's logging problem does not stop the merge.
                    mensagemRetornoCadastroImobiliarioRepositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Builds a new lot for the bimester's year and number from the source records. Records
        /// rejected by validation or conversion are logged and skipped.
        /// </summary>
        private LoteCadastroImobiliario CriarLote(Bimestre bimestre, IEnumerable<CadastroDTO> listaCadastroImobiliario)
        {
            try
            {
                LoteCadastroImobiliario loteCadastroImobiliario = new LoteCadastroImobiliario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);

                foreach (CadastroDTO cadastroImobiliarioNaoProcessado in listaCadastroImobiliario)
                {
                    short codTipoCadastro = cadastroImobiliarioNaoProcessado.CodTipoCadastro;
                    string numeroInscricaoImobiliaria = cadastroImobiliarioNaoProcessado.NumeroInscricaoImobiliaria.ToString();
                    DateTime dataAtualizacaoCadastral = cadastroImobiliarioNaoProcessado.DataAtualizacaoCadastral;

                    try
                    {
                        // The duplicate check runs against the whole source list, the same as in
                        // the merge path.
                        ValidarNumeroInscricaoImobiliaria(codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral, listaCadastroImobiliario);
                        var cadastroImobiliario = CriaCadastroImobiliarioIA(cadastroImobiliarioNaoProcessado, codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral);

                        loteCadastroImobiliario.AdicionarCadastroImobiliario(cadastroImobiliario);
                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoCadastroImobiliario(bimestre, codTipoCadastro, numeroInscricaoImobiliaria, ne);
                    }
                }

                return loteCadastroImobiliario;
            }
            catch (Exception ex)
            {
                // Any failure other than a per-record NegocioException aborts lot creation,
                // wrapped with the original as the inner exception.
                throw new Exception("Não foi possível criar novo lote.", ex);
            }
        }

        /// <summary>
        /// Builds a domain record from a source DTO. The AR usage and property type codes are
        /// converted to TCE codes through the lookup tables first.
        /// </summary>
        private Cadastro CriaCadastroImobiliarioIA(CadastroDTO cadastroImobiliarioNaoProcessado, short codTipoCadastro,
            string numeroInscricaoImobiliaria, DateTime dataAtualizacaoCadastral)
        {
            // A NegocioException from either conversion leaves the constructor, and the caller's
            // per-record handler catches it.
            return new Cadastro(codTipoCadastro, numeroInscricaoImobiliaria, dataAtualizacaoCadastral, ConverterTipoUtilizacaoARParaTipoUtilizacaoTCE(cadastroImobiliarioNaoProcessado.TipoUtilizacaoImovel, codTipoCadastro), cadastroImobiliarioNaoProcessado.ValorAreaTerritorial, cadastroImobiliarioNaoProcessado.ValorFracaoIdeal, cadastroImobiliarioNaoProcessado.ValorAreaEdificada, ConverterTipoImovelARParaTipoImovelTCE(cadastroImobiliarioNaoProcessado.TipoImovel, codTipoCadastro), cadastroImobiliarioNaoProcessado.ValorVenalImovel, cadastroImobiliarioNaoProcessado.DescricaoLogradouroImovel, cadastroImobiliarioNaoProcessado.NumeroImovel, cadastroImobiliarioNaoProcessado.BairroImovel, cadastroImobiliarioNaoProcessado.ComplementoEnderecoImovel, cadastroImobiliarioNaoProcessado.CEP, cadastroImobiliarioNaoProcessado.NovoNumeroInscricaoImobiliaria);
        }

        /// <summary>
        /// Throws NegocioException when the source list holds more than one record with the same
        /// type, inscription and update date.
        /// </summary>
        private void ValidarNumeroInscricaoImobiliaria(short codTipoCadastro, string numeroInscricaoImobiliaria, DateTime dataAtualizacaoCadastral, IEnumerable<CadastroDTO> listaCadastroImobiliario)
        {
            // The count includes the record itself. For example, if two source rows share type 1,
            // one inscription and one date, each counts 2, so both are rejected and neither enters
            // the lot.
            int quantidade = listaCadastroImobiliario.Where(w => w.CodTipoCadastro == codTipoCadastro && w.NumeroInscricaoImobiliaria == numeroInscricaoImobiliaria && w.DataAtualizacaoCadastral == dataAtualizacaoCadastral).Count();

            if (quantidade > 1)
            {
                throw new NegocioException(string.Format("Existe mais de um cadastro imobiliário para a chave de inscrição: {0} na data: {1}.", numeroInscricaoImobiliaria, dataAtualizacaoCadastral));
            }
        }

        /// <summary>
        /// Salva ou altera o lote.
        /// </summary>
        /// <param name="lote">O lote.</param>
        /// <exception cref="System.Exception">Ocorreu uma falha ao registrar o lote.</exception>
        private void SalvarAlterar(LoteCadastroImobiliario lote)
        {
            // Inserts or updates the whole lot with its records.
            using (LoteCadastroImobiliarioRepositorio loteCadastroImboliarioRepositorio = new LoteCadastroImobiliarioRepositorio())
            {
                try
                {
                    loteCadastroImboliarioRepositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception ex)
                {
                    // A failure cancels the transaction and is rethrown. Unlike the message
                    // helpers, a failed lot save stops the run.
                    loteCadastroImboliarioRepositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote.", ex);
                }
            }
        }

        /// <summary>
        /// Stores each error message collected from one chunk's return. There is no catch here, so
        /// a failure reaches TransmitirCadastroImobiliario.
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoCadastroImobiliario> mensagensRetorno)
        {
            using (MensagemRetornoCadastroImobiliarioRepositorio mensagemRetornoCadastroImobiliarioRepositorio = new MensagemRetornoCadastroImobiliarioRepositorio())
            {
                foreach (MensagemRetornoCadastroImobiliario mensagemRetorno in mensagensRetorno)
                {
                    mensagemRetornoCadastroImobiliarioRepositorio.AtualizarMensagemRetorno(mensagemRetorno);
                }
            }
        }

        /// <summary>
        /// Transmite o lote para o TCE SC.
        /// </summary>
        /// <param name="lote">O lote.</param>
        /// <param name="qtdLoteEmEscala">A quantidade de lote em escala.</param>
        /// <returns></returns>
        private IList<RetornoTCE> Transmitir(LoteCadastroImobiliario lote, int qtdLoteEmEscala)
        {
            // Only records not yet Enviado are converted. The result is null when none remain.
            IEnumerable<CadastroImobiliarioDadosEnvio> cadastroImobiliariosDadosEnvio = ConverterParaDadosEnvio(lote.CadastrosImobiliarios);

            // With nothing left to send, a single OK return without Dados is produced.
            // TratarRetorno then accepts it and changes no record.
            if (cadastroImobiliariosDadosEnvio == null || cadastroImobiliariosDadosEnvio.Count() == 0)
            {
                return new List<RetornoTCE>()
                {
                    new RetornoTCE()
                    {
                        Mensagem = "Não foram encontrados cadastros imobiliário para envio.",
                        Status = "OK"
                    }
                };
            }

            IList<RetornoTCE> retornoTCE = new List<RetornoTCE>();

            // qtdLoteEmEscala must be positive for i to advance. For example, 250 records with a
            // chunk size of 100 give i = 0, 100, 200 and chunks of 100, 100 and 50, so there are
            // three calls.
            for (int i = 0; i < cadastroImobiliariosDadosEnvio.Count(); i += qtdLoteEmEscala)
            {
                IEnumerable<CadastroImobiliarioDadosEnvio> atuais = cadastroImobiliariosDadosEnvio.Skip(i).Take(qtdLoteEmEscala);

                // Each chunk is sent with the lot's year and bimester, and each call adds one
                // RetornoTCE in chunk order.
                RetornoTCE retornoTCETemp = transmissor.Transmitir(lote.Ano, lote.Bimestre, atuais);

                retornoTCE.Add(retornoTCETemp);
            }

            return retornoTCE;
        }

        /// <summary>
        /// Converters Lista de DTO em CadastroImobiliarioDadosEnvio.
        /// O objetivo é ter informações limpas e completas para passar para a camada de Transmissão.
        /// </summary>
        /// <param name="cadastrosImobiliarios">Cadastros Imobiliarios</param>
        /// <returns>Lista de CadastroImobiliarioDadosEnvio</returns>
        private IEnumerable<CadastroImobiliarioDadosEnvio> ConverterParaDadosEnvio(IEnumerable<Dominio.Cadastro> cadastrosImobiliarios)
        {
            List<CadastroImobiliarioDadosEnvio> cadastroImobiliariosDadosEnvio = null;

            // Records already sent successfully are excluded, so a rerun for the same bimester
            // resends only new, changed or failed records.
            cadastrosImobiliarios = cadastrosImobiliarios.Where(w => !(w.SituacaoEnvio == SituacaoEnvio.Enviado));

            // The list is created only when at least one record remains. Otherwise null is
            // returned and Transmitir turns that into the empty-lot response.
            if (cadastrosImobiliarios != null && cadastrosImobiliarios.Count() > 0)
            {
                cadastroImobiliariosDadosEnvio = new List<CadastroImobiliarioDadosEnvio>();
            }

            // When the filtered sequence is empty the loop does not run, so the null list is never
            // touched.
            foreach (var cadastro in cadastrosImobiliarios)
            {
                cadastroImobiliariosDadosEnvio.Add(new CadastroImobiliarioDadosEnvio()
                {
                    Id = (int)cadastro.ID,
                    NumeroInscricaoImobiliaria = StringExtension.NrInscricaoImobiliariaFormatado(cadastro.CodTipoCadastro,cadastro.NrInscricaoImobiliaria),
                    DataAtualizacaoCadastral = cadastro.DtAtualizacaoCadastral,
                    CodigoTipoUtilizacaoImovel = cadastro.TipoUtilizacaoImovel,
                    AreaTerritorial = cadastro.AreaTerritorialTotalImovel,
                    FracaoIdeal = cadastro.FracaoIdeal,
                    AreaEdificadaImovel = cadastro.AreaEdificadaImovel,
                    CodigoTipoImovel = cadastro.TipoImovel,
                    ValorVenalImovel = cadastro.ValorVenalImovel,
                    DescricaoLogradouroImovel = cadastro.DescricaoLogradouroImovel,
                    NumeroImovel = cadastro.NrImovel,
                    BairroImovel = cadastro.BairroImovel,
                    ComplementoEnderecoImovel = cadastro.ComplementoEnderecoImovel,
                    CepImovel = cadastro.CEPImovel.ToString(),
                    NovoNumeroInscricaoImobiliaria = cadastro.NovoNrInscricaoCadastral
                });
            }

            // The record ID is cast to int for the Id field, and the CEP is sent as text.
            return cadastroImobiliariosDadosEnvio;
        }

        /// <summary>
        /// Applies one chunk's return to the lot's records. OK entries become Enviado, and all
        /// others become Erro with a message to store.
        /// </summary>
        private IEnumerable<MensagemRetornoCadastroImobiliario> TratarRetorno(RetornoTCE retorno, ref LoteCadastroImobiliario lote)
        {
            List<MensagemRetornoCadastroImobiliario> mensagensRetorno = new List<MensagemRetornoCadastroImobiliario>();

            // The chunk status must be "OK", compared case-insensitively. Any other status throws,
            // with the return's Mensagem as the inner exception.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                // A return without Dados changes nothing and yields an empty message list.
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (RetornoTCEEntry item in retorno.Dados)
                    {
                        // Each entry's Valor is read by reflection through properties named
                        // "codigo" and "mensagem". Both values are converted to text before they
                        // are compared.
                        string codigo = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();
                        string mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();

                        // A message of "OK", or the already-registered code, both count as
                        // success.
                        if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigo == IMOVEL_JA_CADASTRADO)
                        {
                            // The entry is tied to a lot record by comparing the record's ID,
                            // written as text, with the entry's Chave.
                            var cadastroImobiliario = lote.CadastrosImobiliarios.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();

                            cadastroImobiliario.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);

                            // Success also deletes any stored return message for this record, so
                            // failure reports show only records still in error.
                            RemoverMensagemRetornoCadastroImobiliiario(cadastroImobiliario.CodTipoCadastro, cadastroImobiliario.NrInscricaoImobiliaria, lote.Bimestre, lote.Ano);
                        }
                        else
                        {
                            // Failed records are marked Erro. ConverterParaDadosEnvio resends them
                            // on the next run, because only Enviado is excluded.
                            var cadastroImobiliario = lote.CadastrosImobiliarios.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            cadastroImobiliario.AlterarSituacaoEnvio(SituacaoEnvio.Erro);

                            // The TCE code is parsed as a long, so codigo must be numeric text for
                            // the message to be built.
                            mensagensRetorno.Add(new MensagemRetornoCadastroImobiliario(lote.Ano, lote.Bimestre, cadastroImobiliario.CodTipoCadastro, cadastroImobiliario.NrInscricaoImobiliaria, DateTime.Now, mensagem, long.Parse(codigo)));
                        }
                    }
                }
            }
            else
            {
                // A non-OK chunk status aborts the whole run. Chunks handled before it have
                // already been saved.
                throw new Exception("Erro ao enviar arquivo de cadastro imobiliário.", new Exception(retorno.Mensagem));
            }

            return mensagensRetorno;
        }

        /// <summary>
        /// Remove a mensagem de retorno imobiliário.
        /// </summary>
        /// <param name="codTipoCadastro">Cod tipo cadastro</param>
        /// <param name="nrInscricaoImobiliaria">Nr Inscrição imobiliário.</param>
        /// <param name="bimestre">bimestre</param>
        /// <param name="ano">Ano</param>
        private void RemoverMensagemRetornoCadastroImobiliiario(short codTipoCadastro, string nrInscricaoImobiliaria, short bimestre, short ano)
        {
            // Deletes the stored message for one record, keyed by type, inscription, bimester and
            // year.
            using (MensagemRetornoCadastroImobiliarioRepositorio mensagemRetornoCadastroImobiliarioRepositorio = new MensagemRetornoCadastroImobiliarioRepositorio())
            {
                try
                {
                    mensagemRetornoCadastroImobiliarioRepositorio.RemoverMensagemRetornoCadastroImobiliario(codTipoCadastro, nrInscricaoImobiliaria, bimestre, ano);
                }
                catch (Exception)
                {
                    // A failure is swallowed after cancelling the transaction, so the record still
                    // counts as sent.
                    mensagemRetornoCadastroImobiliarioRepositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Clears the bimester's stored messages at the start of a run.
        /// </summary>
        private void LimparMensagemRetornoCadastroImobiliario(Bimestre bimestre)
        {
            using (MensagemRetornoCadastroImobiliarioRepositorio mensagemRetornoCadastroImobiliarioRepositorio = new MensagemRetornoCadastroImobiliarioRepositorio())
            {
                try
                {
                    mensagemRetornoCadastroImobiliarioRepositorio.LimparMensagemRetornoCadastroImobiliario(bimestre);
                }
                catch (Exception)
                {
                    // A failure is swallowed after cancelling the transaction, so messages from
                    // earlier runs may remain.
                    mensagemRetornoCadastroImobiliarioRepositorio.CancelarTransacao();
                }
            }
        }
    }
}
