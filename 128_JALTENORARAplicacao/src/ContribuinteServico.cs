/*
 * Builds, transmits and tracks the per-bimester batch (lote) of taxpayer registrations sent to the
 * TCE. TransmitirCadastroContribuinte drives the cycle: it clears the bimester's return messages
 * and pulls unprocessed records from ContribuinteDAO. It then finds or creates the lote for that
 * year and bimester, merges the records in and saves it. Pending entries go out in chunks through
 * CadastroContribuinteTransmissor, each reply marks entries Enviado or Erro, and the lote and
 * error messages are saved after every chunk. The public constructor caches system parameters, the
 * tipo de contribuinte table and the transmitter that these steps share; the other public methods
 * read stored lotes and messages back, including text reports.
 */
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Transmissao;
using NHibernate.Linq;
using System;
using System.Collections.Generic;
using System.Linq;

namespace JALTENOR.AR.Aplicacao
{
    public class ContribuinteServico
    {
        /// <summary>
        /// Data access for reading unprocessed contribuintes and flagging them as sent; created by
        /// the public constructor only.
        /// </summary>
        ContribuinteDAO contribuinteDAO;
        /// <summary>
        /// Sends chunks of CadastroContribuinteDadosEnvio for a year and bimester and returns one
        /// RetornoTCE per call; built once from the system parameters.
        /// </summary>
        CadastroContribuinteTransmissor transmissor;
        /// <summary>
        /// System parameters loaded at construction; read only for the transmitter credentials and
        /// municipal unit.
        /// </summary>
        private IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Cached copy of the whole tipo de contribuinte table, so each natureza jurídica
        /// conversion is an in-memory lookup.
        /// </summary>
        private IEnumerable<TipoContribuinte> tiposContribuintes;
        /// <summary>
        /// A return code equal to this value is treated like a successful reply in TratarRetorno,
        /// so the entry is marked Enviado.
        /// </summary>
        private const string CONTRIBUINTE_JA_CADASTRADO = "2020015";

        /// <summary>
        /// Loads everything the transmission cycle needs up front, so a failing repository or
        /// missing parameter surfaces here rather than mid-transmission.
        /// </summary>
        public ContribuinteServico()
        {
            if (contribuinteDAO == null)
                contribuinteDAO = new ContribuinteDAO();

            // Parameter codes passed to CarregarParametros; the keys read below must be among the
            // parameters they return.
            var lista = new List<short>() { 1, 2 };
            ParametroSistemaIA parametroServico = new ParametroSistemaIA();
            parametros = parametroServico.CarregarParametros(lista);

            // Must be loaded before any lote is built, because
            // ConverterNaturezaJuridicaParaTipoContribuinte reads this cache.
            tiposContribuintes = CarregarTiposContribuintes();

            if (transmissor == null)
            {
                // Keys are matched case-insensitively; each of Usuario, Senha and UGMunicipio must
                // be present, since FirstOrDefault yields null for a missing key and reading Valor
                // then throws.
                var usuario = parametros.Where(p => p.Chave.Equals("Usuario",
                        StringComparison.InvariantCultureIgnoreCase))
                        .FirstOrDefault().Valor;
                var senha = parametros.Where(p => p.Chave.Equals("Senha",
                        StringComparison.InvariantCultureIgnoreCase))
                        .FirstOrDefault().Valor;
                var ugMunicipio = parametros.Where(p => p.Chave.Equals("UGMunicipio",
                        StringComparison.InvariantCultureIgnoreCase))
                        .FirstOrDefault().Valor;
                // The stored Senha value is decrypted before it is handed to the transmitter.
                Criptografia criptografia = new Criptografia("");
                transmissor = new CadastroContribuinteTransmissor(ugMunicipio, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// Only sets the transmitter; the DAO, parameters and tipo cache stay unset, so methods
        /// that use them are not usable through this constructor.
        /// </summary>
        ContribuinteServico(CadastroContribuinteTransmissor transmissor)
        {
            this.transmissor = transmissor;
        }

        /// <summary>
        /// Runs the full send cycle for one bimester. Return messages are cleared first, so
        /// messages recorded while the lote is built, such as unknown natureza jurídica, survive
        /// this run. All lote matrículas are flagged through the DAO before sending. Returns one
        /// RetornoTCE per chunk of qtdLoteEmEscala entries.
        /// </summary>
        public IList<RetornoTCE> TransmitirCadastroContribuinte(Bimestre bimestre, int qtdLoteEmEscala, short tipoCadastroRural)
        {
            LimparMensagemRetornoContribuinte(bimestre);

            // Only records in the bimester's date range with the given rural registration type are
            // fetched; entries from earlier failed runs are already in the stored lote.
            IEnumerable<ContribuinteDTO> contribuintesNaoProcessados = ObterContribuintesNaoProcessados(bimestre, tipoCadastroRural);
            //Carrega todos os cadastros pendente de envio no caso de falha na transmissão anterior
            LoteCadastroContribuinte lote = ObterLoteCadastroContribuinte(bimestre, contribuintesNaoProcessados);
            //Registrar envio de todos os cadastros do lote, tanto cadastro não processados e cadastro
            //com envio pendente (cadastro não transmitido ou transmitido com falha)
            if (lote.Contribuintes != null && lote.Contribuintes.Count > 0)
                MarcarContribuintesEnviados(lote.Contribuintes.Select(x => x.NrMatriculaContribuinte).ToArray());

            //TRANSMITIR TODOS OS CADASTROS DO LOTE
            var retornos = Transmitir(lote, qtdLoteEmEscala);

            // Each chunk's reply is applied and persisted before the next. If TratarRetorno throws
            // on a non-OK status, the chunks before it stay saved.
            foreach (var retorno in retornos)
            {
                var mensagensRetorno = this.TratarRetorno(retorno, ref lote);
                this.SalvarAlterar(lote);
                this.SalvarAlterar(mensagensRetorno);
            }
            return retornos;
        }

        /// <summary>
        /// Finds the lote for the bimester's year and number without changing it; returns null when
        /// none exists.
        /// </summary>
        public LoteCadastroContribuinte ObterLoteCadastroContribuinte(Bimestre bimestre)
        {
            LoteCadastroContribuinte lote = null;
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    lote = repositorio.ObterTodos().OfType<LoteCadastroContribuinte>()
                                .Where(w => w.Ano == bimestre.DataInicial.Year
                                        && w.Bimestre == bimestre.Numero).FirstOrDefault();
                    if (lote != null)
                    {
                        // The collection is read while the repository is still open, because the
                        // lote is returned after disposal and callers such as CriarArquivoRetorno
                        // then iterate Contribuintes.
                        var contribuintesLote = lote.Contribuintes; //Forçar a recuperação da lista de Contribuintes
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", ex);
                }
            }
            return lote;
        }

        /// <summary>
        /// Retornar a lista de todos os contribuintes do lote
        /// </summary>
        /// <param name="bimestre">Ano e bimestre</param>
        /// <returns></returns>
        public List<Contribuinte> ObterListaContribuinte(Bimestre bimestre)
        {
            IList<LoteCadastroContribuinte> lotes = null;
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    lotes = repositorio.ObterTodos().OfType<LoteCadastroContribuinte>()
                                .FetchMany(f => f.Contribuintes)
                                .ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", ex);
                }
            }
            var lista = new List<Contribuinte>();

            // Flattens the contribuintes of every lote that ObterTodos returned into one list, in
            // lote order.
            foreach (var item in lotes)
            {
                lista.AddRange(item.Contribuintes);
            }
            return lista;
        }

        /// <summary>
        /// Writes a timestamped text report of one bimester's sent or failed registrations into a
        /// folder per bimester. Only Enviado and Erro produce a file; for any other situation, only
        /// the folders are created. Any failure is rethrown as a new exception whose text carries
        /// the original message.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                if (!System.IO.Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                    System.IO.Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);

                // Int plus string concatenates: year 2021 with bimester 3 gives the folder name
                // "202103".
                var caminhoPastaBimestre = bimestre.DataInicial.Year + bimestre.Numero.ToString("D2");
                var baseFolder = $"{diretorioGeracaoArquivoRetornoTCE}\\{caminhoPastaBimestre}";
                if (!System.IO.Directory.Exists(baseFolder))
                    System.IO.Directory.CreateDirectory(baseFolder);

                #region ARQUIVO CONTRIBUINTE SUCESSO
                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The timestamp in the name keeps repeated runs from overwriting one another's
                    // reports.
                    System.IO.StreamWriter arquivoTextoMensagemRetorno = new System.IO.StreamWriter($"{baseFolder}\\CadastroContribuinteSucesso_{DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")}.txt");
                    var linhaTexto = new System.Text.StringBuilder();
                    linhaTexto.Append("**********************   CADASTROS DE CONTRIBUINTES ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                    linhaTexto.Clear();

                    arquivoTextoMensagemRetorno.WriteLine("  ");
                    linhaTexto.Clear();

                    linhaTexto.Append($"Bimestre: {bimestre.Numero}/{bimestre.DataInicial.Year}");
                    arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                    linhaTexto.Clear();

                    arquivoTextoMensagemRetorno.WriteLine("  ");
                    linhaTexto.Clear();

                    linhaTexto.Append("NUM_MATRICULA_CONTRIBUINTE\t     DATA_ATUALIZACAO_CADASTRAL");
                    arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                    linhaTexto.Clear();

                    var loteCadastroContribuinte = ObterLoteCadastroContribuinte(bimestre);

                    // The null-conditional yields null when the bimester has no lote, and the loop
                    // is then skipped, leaving a report with headers only.
                    var cadastros = loteCadastroContribuinte?.Contribuintes.Where(w => w.SituacaoEnvio == situacaoEnvio);

                    if (cadastros != null)
                    {
                        foreach (var cadastro in cadastros)
                        {
                            // Matrícula is left-aligned in 37 characters so the update dates line
                            // up under the second header column.
                            linhaTexto.AppendFormat("{0,-37}{1}",
                                   cadastro.NrMatriculaContribuinte,
                                   cadastro.DtAtualizacaoCadastral);

                            arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                            linhaTexto.Clear();
                        }
                    }
                    arquivoTextoMensagemRetorno.Close();
                    arquivoTextoMensagemRetorno.Dispose();
                }
                #endregion

                #region ARQUIVO CONTRIBUINTE TRANSMISSAO COM FALHA
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    // Failure report; its rows come from the stored return messages, not from lote
                    // entries with Erro situation.
                    System.IO.StreamWriter arquivoTextoMensagemRetorno = new System.IO.StreamWriter($"{baseFolder}\\CadastroContribuinteFalhaEnvio_{DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")}.txt");
                    var linhaTexto = new System.Text.StringBuilder();
                    linhaTexto.Append("**********************   CADASTROS DE CONTRIBUINTES COM FALHA PARA ENVIO TCE SC   *********************");
                    arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                    linhaTexto.Clear();

                    arquivoTextoMensagemRetorno.WriteLine("  ");
                    linhaTexto.Clear();

                    linhaTexto.Append($"Bimestre: {bimestre.Numero}/{bimestre.DataInicial.Year}");
                    arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                    linhaTexto.Clear();

                    arquivoTextoMensagemRetorno.WriteLine("  ");
                    linhaTexto.Clear();

                    // An empty list comes back both when nothing is stored and when reading fails,
                    // so the column header and rows are written only when messages exist.
                    var mensagens = ObterMensagemRetornoContribuintes(bimestre);

                    if (mensagens.Count > 0)
                    {
                        linhaTexto.Append("NUM_MATRICULA_CONTRIBUINTE   COD_RETORNO_TCE   DESCRIÇÃO");
                        arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                        linhaTexto.Clear();

                        foreach (var mensagem in mensagens)
                        {
                            // Widths of 29 and 18 characters align matrícula, TCE return code and
                            // description under the header above.
                            linhaTexto.AppendFormat("{0,-29}{1,-18}{2}",
                                   mensagem.NrMatriculaContribuinte,
                                   mensagem.CodigoRetornoTCE,
                                   mensagem.Descricao);

                            arquivoTextoMensagemRetorno.WriteLine(linhaTexto.ToString());
                            linhaTexto.Clear();
                        }
                    }
                    arquivoTextoMensagemRetorno.Close();
                    arquivoTextoMensagemRetorno.Dispose();
                }
                #endregion
            }
            catch (Exception e)
            {
                throw new Exception("Não foi possível gerar o arquivo de retorno do Cadastro Contribuinte. Detalhes:" + e.Message);
            }
        }

        /// <summary>
        /// Passes every matrícula of the lote to the DAO, including entries already Enviado.
        /// </summary>
        private void MarcarContribuintesEnviados(string[] pListaCodigoContribuinte)
        {
            contribuinteDAO.MarcarContribuintesEnviados(pListaCodigoContribuinte);
        }

        private IEnumerable<TipoContribuinte> CarregarTiposContribuintes()
        {
            IEnumerable<TipoContribuinte> tiposContribuinte = null;
            using (TipoContribuinteRepositorio repositorio = new TipoContribuinteRepositorio())
            {
                try
                {
                    // ToList materializes the rows before the repository is disposed.
                    tiposContribuinte = repositorio.ObterTodos().ToList();
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de tipos de contribuintes.", ex);
                }
            }
            return tiposContribuinte;
        }

        /// <summary>
        /// The bimester's DataInicial and DataFinal bound the DAO query; the result is copied into
        /// a list so it can be enumerated more than once.
        /// </summary>
        private IEnumerable<ContribuinteDTO> ObterContribuintesNaoProcessados(Bimestre bimestre, short tipoCadastroRural)
        {
            List<ContribuinteDTO> contribuintesNaoProcessados = new List<ContribuinteDTO>();
            contribuintesNaoProcessados = contribuinteDAO.ObterContribuintes(bimestre.DataInicial, bimestre.DataFinal, tipoCadastroRural).ToList();
            return contribuintesNaoProcessados;
        }

        /// <summary>
        /// Builds a new lote for the bimester from the fetched records. A record whose conversion
        /// raises NegocioException is logged as a return message and left out. Any other exception
        /// aborts the whole lote.
        /// </summary>
        private LoteCadastroContribuinte CriarLote(Bimestre bimestre, IEnumerable<ContribuinteDTO> contribuintesNaoProcessados)
        {
            try
            {
                LoteCadastroContribuinte novoLote = new LoteCadastroContribuinte((short)bimestre.DataInicial.Year, (short)bimestre.Numero);
                foreach (ContribuinteDTO cadastroContribuinte in contribuintesNaoProcessados)
                {
                    // Taken before the try so the matrícula is available to the catch when logging
                    // the rejection.
                    var nrMatriculaContribuinte = cadastroContribuinte.Codigo.ToString();
                    try
                    {
                        var tipoContribuinte = ConverterNaturezaJuridicaParaTipoContribuinte(cadastroContribuinte.NaturezaJuridica);
                        Contribuinte contribuinte = new Contribuinte(
                            nrMatriculaContribuinte,
                            cadastroContribuinte.DataAtualizacao,
                            tipoContribuinte,
                            cadastroContribuinte.NumeroCPFCNPJ,
                            cadastroContribuinte.Nome,
                            cadastroContribuinte.CadastroAtivo
                            );
                        novoLote.AdicionarContribuinte(contribuinte);
                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoContribuinte(bimestre, nrMatriculaContribuinte, ne);
                        continue;
                    }
                }
                return novoLote;
            }
            catch (Exception ex)
            {
                throw new Exception("Não foi possível criar novo lote.", ex);
            }
        }

        /// <summary>
        /// Carregar Contribuinte pelo Código, Ano e Bimestre
        /// </summary>
        /// <param name="bimestre">Ano e bimestre para pesquisa</param>
        /// <param name="codigoContribuinte">Código do contribuinte</param>
        /// <returns>Contribuinte</returns>
        public Contribuinte ObterContribuintePeloCodigo(Bimestre bimestre, double codigoContribuinte)
        {
            Contribuinte contribuinte = null;
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    var contribuintesLote = repositorio.ObterTodos().OfType<LoteCadastroContribuinte>()
                                .Where(w => w.Ano == bimestre.DataInicial.Year
                                        && w.Bimestre == bimestre.Numero)
                                .FirstOrDefault()?.Contribuintes;
                    if (contribuintesLote != null)
                        contribuinte = contribuintesLote.Where(w => w.NrMatriculaContribuinte == codigoContribuinte.ToString()
                                                                && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();

                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de castro de contribuinte.", ex);
                }
            }
            return contribuinte;
        }

        /// <summary>
        /// Gets the bimester's lote ready for sending: an existing one has the new records merged
        /// in, otherwise a new one is built. Either way it is saved before returning, with a fresh
        /// repository.
        /// </summary>
        private LoteCadastroContribuinte ObterLoteCadastroContribuinte(Bimestre bimestre, IEnumerable<ContribuinteDTO> contribuintesNaoProcessados)
        {
            LoteCadastroContribuinte lote = null;
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    lote = repositorio.ObterTodos().OfType<LoteCadastroContribuinte>()
                                .Where(w => w.Ano == bimestre.DataInicial.Year
                                        && w.Bimestre == bimestre.Numero).FirstOrDefault();
                    if (lote != null)
                    {
                        this.AdicionarContribuintesNaoTransmitidos(bimestre, lote, contribuintesNaoProcessados);
                    }
                    else
                    {
                        lote = this.CriarLote(bimestre, contribuintesNaoProcessados);
                    }
                }
                catch (Exception ex)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote.", ex);
                }
            }
            SalvarAlterar(lote);
            return lote;
        }

        /// <summary>
        /// Merges fetched records into an existing lote. An entry matches when both matrícula and
        /// calendar date of the update are equal. No match adds the record. A match already Enviado
        /// is left as is. Any other match is refreshed in place and keeps its situation, so
        /// ConverterParaDadosEnvio still picks it for resending.
        /// </summary>
        private void AdicionarContribuintesNaoTransmitidos(Bimestre bimestre, LoteCadastroContribuinte lote, IEnumerable<ContribuinteDTO> contribuintesNaoProcessados)
        {
            try
            {
                foreach (var contribuinteNaoProcessado in contribuintesNaoProcessados)
                {
                    var nrMatriculaContribuinte = contribuinteNaoProcessado.Codigo.ToString();
                    try
                    {
                        // Built before the lookup, so a natureza jurídica without a tipo raises
                        // NegocioException and skips the record even when a matching entry exists.
                        Contribuinte novo = new Contribuinte(
                                                nrMatriculaContribuinte,
                                                contribuinteNaoProcessado.DataAtualizacao,
                                                ConverterNaturezaJuridicaParaTipoContribuinte(contribuinteNaoProcessado.NaturezaJuridica),
                                                contribuinteNaoProcessado.NumeroCPFCNPJ,
                                                contribuinteNaoProcessado.Nome,
                                                contribuinteNaoProcessado.CadastroAtivo
                                                );

                        // The date part alone is compared. Example: record 500 updated on the 10th
                        // matches a lote entry 500 dated the 10th at any time; if the lote entry
                        // is dated the 9th, a second entry for 500 is added.
                        Contribuinte existente = lote.Contribuintes.Where(c => c.NrMatriculaContribuinte == nrMatriculaContribuinte
                                                                            && c.DtAtualizacaoCadastral.Date == contribuinteNaoProcessado.DataAtualizacao.Date).FirstOrDefault();
                        if (existente == null)
                        {
                            lote.AdicionarContribuinte(novo);
                            continue;
                        }
                        else if (existente.SituacaoEnvio == SituacaoEnvio.Enviado)
                            continue;
                        else //Se falhou envio do contribuinte
                        {
                            // The entry is taken out, has the fetched values copied over, and is
                            // added back to the same lote.
                            lote.RemoverContribuinte(existente);
                            existente.NomeCompletoContribuinte = novo.NomeCompletoContribuinte;
                            existente.NovoNrMatriculaContribuinte = novo.NovoNrMatriculaContribuinte;
                            existente.NrDocContribuinte = novo.NrDocContribuinte;
                            existente.NrMatriculaContribuinte = novo.NrMatriculaContribuinte;
                            existente.TipoContribuinte = novo.TipoContribuinte;
                            existente.DtAtualizacaoCadastral = novo.DtAtualizacaoCadastral;
                            lote.AdicionarContribuinte(existente);
                            continue;
                        }

                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoContribuinte(bimestre, nrMatriculaContribuinte, ne);
                        continue;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Ocorreu uma falha ao adicionar contribuintes não transmitidos no lote.", ex);
            }
        }

        /// <summary>
        /// Carregar Contribuinte pelo ID, Ano e Bimestre
        /// </summary>
        /// <param name="bimestre">Ano e bimestre para pesquisa</param>
        /// <param name="ID">Id do contribuinte</param>
        /// <returns>Contribuinte</returns>
        public Contribuinte ObterContribuintePeloID(Bimestre bimestre, long ID)
        {
            Contribuinte contribuinte = null;
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    var contribuintesLote = repositorio.ObterTodos().OfType<LoteCadastroContribuinte>()
                                .Where(w => w.Ano == bimestre.DataInicial.Year
                                        && w.Bimestre == bimestre.Numero)
                                .FirstOrDefault()?.Contribuintes;
                    if (contribuintesLote != null)
                        contribuinte = contribuintesLote.Where(w => w.ID == ID).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw new Exception("Não foi possível carregar tabela de cadastro imobiliário.", ex);
                }
            }
            return contribuinte;
        }

        /// <summary>
        /// Maps the system's natureza jurídica code to the TCE tipo through a case-insensitive
        /// match on CodigoAR, using the first match's CodigoTCE. When nothing matches it throws
        /// NegocioException, which lote building catches to skip that record.
        /// </summary>
        private short ConverterNaturezaJuridicaParaTipoContribuinte(string naturezaJuridica)
        {
            var tipos = tiposContribuintes.Where(t => t.CodigoAR.Equals(naturezaJuridica, StringComparison.InvariantCultureIgnoreCase));
            if (tipos.FirstOrDefault() == null && tipos.Count() == 0)
                throw new NegocioException("Não foi encontrado um Tipo de Contribuinte correspondente para a Natureza Juridica informada.");
            return (short)tipos.FirstOrDefault().CodigoTCE;
        }

        /// <summary>
        /// Inserts or updates the lote; on failure the transaction is cancelled and the error is
        /// rethrown wrapped, stopping the caller.
        /// </summary>
        private void SalvarAlterar(LoteCadastroContribuinte lote)
        {
            using (LoteCadastroContribuinteRepositorio repositorio = new LoteCadastroContribuinteRepositorio())
            {
                try
                {
                    repositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote.", ex);
                }
            }
        }

        /// <summary>
        /// Each message is saved through its own call; nothing is caught, so one failure ends the
        /// loop and propagates to TransmitirCadastroContribuinte.
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoContribuinte> mensagensRetorno)
        {
            using (MensagemRetornoContribuinteRepositorio repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                foreach (var mensagemRetorno in mensagensRetorno)
                    repositorio.AtualizarMensagemRetorno(mensagemRetorno);
            }
        }

        /// <summary>
        /// Stores a rejection message for one matrícula in the bimester with the current time. The
        /// TCE code defaults to 0 for local business errors. Storage failures cancel the
        /// transaction and are swallowed, so lote building goes on.
        /// </summary>
        private void RegistrarMensagemRetornoContribuinte(Bimestre bimestre, string nrMatriculaContribuinte, NegocioException ne, long codigoRetornoTCE = 0)
        {
            using (MensagemRetornoContribuinteRepositorio repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                try
                {
                    MensagemRetornoContribuinte mensagemRetorno = new MensagemRetornoContribuinte((short)bimestre.DataInicial.Year,
                                                                                                   (short)bimestre.Numero,
                                                                                                   nrMatriculaContribuinte,
                                                                                                   DateTime.Now,
                                                                                                   ne.Message, codigoRetornoTCE);
                    repositorio.AtualizarMensagemRetorno(mensagemRetorno);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Turns lote entries not yet Enviado into send payloads. Returns null rather than an empty
        /// list when none remain, which Transmitir checks.
        /// </summary>
        private IEnumerable<CadastroContribuinteDadosEnvio> ConverterParaDadosEnvio(IEnumerable<Contribuinte> cadastrosContribuintes)
        {
            List<CadastroContribuinteDadosEnvio> lista = null;
            // Selecionar os cadastros que ainda não foram enviados com sucesso.
            cadastrosContribuintes = cadastrosContribuintes.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);

            if (cadastrosContribuintes != null && cadastrosContribuintes.Count() > 0)
                lista = new List<CadastroContribuinteDadosEnvio>();

            foreach (Contribuinte item in cadastrosContribuintes)
            {
                string numeroDocumento = item.NrDocContribuinte.ToString();
                // Documents are zero-padded by tipo: tipo 1 to 11 digits and tipo 2 to 14, so
                // 123456789 with tipo 1 becomes "00123456789". Other tipos are sent unpadded.
                if (item.TipoContribuinte == 1) //CPF
                {
                    numeroDocumento = numeroDocumento.PadLeft(11, '0');
                }
                else if (item.TipoContribuinte == 2) // CNPJ
                {
                    numeroDocumento = numeroDocumento.PadLeft(14, '0');
                }

                lista.Add(new CadastroContribuinteDadosEnvio
                {
                    Id = (int)item.ID,
                    NumeroMatricula = item.NrMatriculaContribuinte,
                    DataAtualizacao = item.DtAtualizacaoCadastral,
                    NumeroDocumento = numeroDocumento,
                    NomeComplemento = item.NomeCompletoContribuinte,
                    TipoContribuinte = item.TipoContribuinte,
                    CadastroAtivo = item.CadastroAtivo
                });
            }
            return lista;
        }

        /// <summary>
        /// Sends pending entries in chunks. For example, 120 entries with qtdLoteEmEscala 50 go out
        /// as chunks of 50, 50 and 20, giving three RetornoTCE. qtdLoteEmEscala must be positive,
        /// or i never advances.
        /// </summary>
        private IList<RetornoTCE> Transmitir(LoteCadastroContribuinte lote, int qtdLoteEmEscala)
        {
            var dados = ConverterParaDadosEnvio(lote.Contribuintes);
            // With nothing to send, a single OK reply without Dados is returned, which
            // TratarRetorno turns into an empty message list, so the caller still saves the lote.
            if (dados == null || dados.Count() == 0)
                return new List<RetornoTCE>() {new RetornoTCE(){
                    Mensagem = "Não foram encontrados cadastros de contribuinte para envio.",
                    Status = "OK"}
                };

            IList<RetornoTCE> listaRetorno = new List<RetornoTCE>();
            for (int i = 0; i < dados.Count(); i += qtdLoteEmEscala)
            {
                IEnumerable<CadastroContribuinteDadosEnvio> itensLote = dados.Skip(i).Take(qtdLoteEmEscala);

                var retornoTransmissao = transmissor.Transmitir(lote.Ano, lote.Bimestre, itensLote);
                listaRetorno.Add(retornoTransmissao);
            }
            return listaRetorno;
        }

        /// <summary>
        /// Applies one chunk's reply to the lote in memory and returns the error messages for the
        /// caller to store. Items whose mensagem is OK, or whose code is the already-registered
        /// constant, become Enviado and lose earlier failure messages. All others become Erro with
        /// a new message carrying the parsed TCE code. A non-OK status throws instead.
        /// </summary>
        private IEnumerable<MensagemRetornoContribuinte> TratarRetorno(RetornoTCE retorno, ref LoteCadastroContribuinte lote)
        {
            List<MensagemRetornoContribuinte> mensagensRetornoContribuintes = new List<MensagemRetornoContribuinte>();

            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        // The reply values are read through reflection on their mensagem and
                        // codigo properties, so any reply type with those property names works
                        // here.
                        var mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        var codigo = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();
                        if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigo == CONTRIBUINTE_JA_CADASTRADO)
                        {
                            // Matched by the lote entry's ID as text against the reply's Chave.
                            var itemLote = lote.Contribuintes.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            itemLote.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
                            //Limpar qualquer mensagem de retorno de falha anterior
                            RemoverMensagemRetornoContribuinte(itemLote.NrMatriculaContribuinte, lote.Bimestre, lote.Ano);
                            continue;
                        }
                        else
                        {
                            var itemLote = lote.Contribuintes.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            itemLote.AlterarSituacaoEnvio(SituacaoEnvio.Erro);
                            mensagensRetornoContribuintes.Add(new MensagemRetornoContribuinte(
                                                                       lote.Ano,
                                                                       lote.Bimestre,
                                                                       itemLote.NrMatriculaContribuinte,
                                                                       DateTime.Now,
                                                                       mensagem,
                                                                       long.Parse(codigo)));
                            continue;
                        }
                    }
                }
            }
            else
                throw new Exception("Erro ao enviar arquivo de contribuintes", new Exception(retorno.Mensagem));

            return mensagensRetornoContribuintes;
        }

        /// <summary>
        /// Deletes stored failure messages for one matrícula in the given bimester and year;
        /// failures cancel the transaction and are swallowed.
        /// </summary>
        private void RemoverMensagemRetornoContribuinte(string nrMatriculaContribuinte, short bimestre, short ano)
        {
            using (MensagemRetornoContribuinteRepositorio repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                try
                {
                    repositorio.RemoverMensagemRetornoContribuinte(nrMatriculaContribuinte, bimestre, ano);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Starts from an empty list, so a failed read returns no messages instead of throwing.
        /// </summary>
        private IList<MensagemRetornoContribuinte> ObterMensagemRetornoContribuintes(Bimestre bimestre)
        {
            IList<MensagemRetornoContribuinte> mensagens = new List<MensagemRetornoContribuinte>();
            using (MensagemRetornoContribuinteRepositorio repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                try
                {
                    mensagens = repositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
            return mensagens;
        }

        /// <summary>
        /// Deletes all return messages of the bimester; failures are swallowed after cancelling, so
        /// transmission still proceeds.
        /// </summary>
        private void LimparMensagemRetornoContribuinte(Bimestre bimestre)
        {
            using (MensagemRetornoContribuinteRepositorio repositorio = new MensagemRetornoContribuinteRepositorio())
            {
                try
                {
                    repositorio.LimparMensagemRetornoContribuinte(bimestre);
                }
                catch (Exception)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Teste dos Webservices (não faz parte do ciclo de vida normal da classe)
        /// </summary>
        /// <param name="dados"></param>
        public void TestarWebServices(List<CadastroContribuinteDadosEnvio> dados)
        {
            TestarCadastroContribuinte(dados);
        }

        /// <summary>
        /// Uses its own local transmitter and a fixed year and bimester, leaving the field's state
        /// untouched.
        /// </summary>
        private void TestarCadastroContribuinte(List<CadastroContribuinteDadosEnvio> dados)
        {
            CadastroContribuinteTransmissor transmissor = new CadastroContribuinteTransmissor("10545", "00000000000", "<senha>");
            transmissor.Transmitir(2020, 1, dados);
        }

        private void TestarCadastroImobiliario()
        {
            CadastroImobiliarioTransmissor transmissor = new CadastroImobiliarioTransmissor("10545", "00000000000", "<senha>");
            transmissor.Transmitir(2020, 1, (IEnumerable<CadastroImobiliarioDadosEnvio>)null);
        }

    }
}
