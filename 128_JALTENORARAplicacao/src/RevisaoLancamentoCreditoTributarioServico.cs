/*
 * Reads the revisions of tax credit postings for one bimester, sends them in batches through a
 * transmitter, and writes text reports of what was sent or rejected. Rows from the DAO are
 * converted and grouped into DTOs, each with a new revision sequence number. They are then merged
 * into the single stored lot for that year and bimester, or into a new lot, and the lot is saved
 * before anything is sent. Each batch response marks revisions as sent or in error. Rejections,
 * and postings that could not be found, are stored as return messages, which the failure report
 * later reads back.
 */
using Dominio = JALTENOR.AR.Dominio;
using JALTENOR.AR.Transmissao;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Aplicacao.Utilidades;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Repositorio.PadraoRepositorio.Especializados;
namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// Holds no state between calls apart from the DAO, the transmitter and the parameters that the
    /// public constructor loads.
    /// </summary>
    public class RevisaoLancamentoCreditoTributarioServico
    {
        /// <summary>
        /// Source of the raw revision rows for a date range; only the public constructor creates
        /// it.
        /// </summary>
        RevisaoLancamentoCreditoTributarioDAO revisaoLancamentoCreditoTributarioDAO;
        /// <summary>
        /// Sends each batch for the lot's year and bimester and returns one response per call.
        /// </summary>
        RevisaoLancamentoCreditoTributarioTransmissor transmissor;

        /// <summary>
        /// System parameters loaded for system codes 1 and 2; the public constructor reads the
        /// transmitter credentials and agency code from them.
        /// </summary>
        IEnumerable<Dominio.ParametroSistema> parametros;
        /// <summary>
        /// Return code that TratarRetorno treats the same as an "OK" message, so a revision
        /// carrying it is marked as sent.
        /// </summary>
        private const string REVISAO_JA_CADASTRADO = "2020052";

        /// <summary>
        /// Fields start out null, so both null checks always pass here and a new DAO and
        /// transmitter are always created.
        /// </summary>
        public RevisaoLancamentoCreditoTributarioServico()
        {
            if (this.revisaoLancamentoCreditoTributarioDAO == null)
            {
                this.revisaoLancamentoCreditoTributarioDAO = new RevisaoLancamentoCreditoTributarioDAO();
            }
            // The parameters of both system codes are loaded together, so the keys below can come
            // from either one.
            List<short> codSistemas = new List<short> { 1, 2 };
            this.parametros = new ParametroSistemaIA().CarregarParametros(codSistemas);

            if (this.transmissor == null)
            {
                // Keys are matched without regard to case; a missing key makes FirstOrDefault
                // return null, and reading Valor then throws.
                string login = this.parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string senha = this.parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string codOrgao = this.parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                // The stored password is decrypted before it reaches the transmitter.
                Criptografia cpto = new Criptografia("");

                this.transmissor = new RevisaoLancamentoCreditoTributarioTransmissor(codOrgao, login, cpto.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// Only the transmitter is set, so the DAO and parameter fields stay null when this
        /// constructor is used.
        /// </summary>
        RevisaoLancamentoCreditoTributarioServico(RevisaoLancamentoCreditoTributarioTransmissor transmissor)
        {
            this.transmissor = transmissor;
        }

        /// <summary>
        /// Order matters: old messages are cleared first, and the lot is merged and saved before it
        /// is sent. The revision IDs sent in a batch are the keys matched in that batch's response.
        /// </summary>
        public IList<RetornoTCE> TransmitirRevisaoLancamentoCreditoTributario(Bimestre bimestre, int qtdLoteEmEscala)
        {
            // Failures here are swallowed inside the helper, so transmission goes on even if old
            // messages remain.
            LimparMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre);

            IEnumerable<RevisaoLancamentoCreditoTributarioARDTO> revisoesLancamentoCreditosTributariosDTO =
                    this.ObterRevisaoLancamentoCreditoTributarioNaoProcessados(bimestre);

            IList<RevisaoLancamentoCreditoTributarioDTO> listaRevisaoIADTO = this.ConverterParaDadosIA(revisoesLancamentoCreditosTributariosDTO);

            // Besides loading or creating the lot, this call saves it and records a message for
            // each revision whose posting is not found.
            Dominio.LoteRevisaoLancamentoCreditoTributario lote = this.ObterLoteRevisaoLancamentoCreditoTributario(bimestre, listaRevisaoIADTO);

            // All batches are sent before any response is handled. qtdLoteEmEscala sets how many
            // revisions go in each batch.
            IList<RetornoTCE> retornosTCE = this.Transmitir(lote, qtdLoteEmEscala);

            // When there is nothing to send, the single synthetic OK response has no data, so the
            // loop only saves the lot again.
            foreach (RetornoTCE retorno in retornosTCE)
            {
                // A response whose status is not OK throws here, so later responses are not
                // handled even though their batches were already sent.
                IEnumerable<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> mensagensRetorno = this.TratarRetorno(retorno, ref lote);

                this.SalvarAlterar(lote);
                this.SalvarAlterar(mensagensRetorno);
            }

            return retornosTCE;
        }

        /// <summary>
        /// Writes a report for the bimester into a subfolder of the given directory. Enviado lists
        /// the revisions of the stored lot that were sent; Erro lists the stored return messages.
        /// Any other situation creates only the folders.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, Dominio.SituacaoEnvio situacaoEnvio)
        {

            try
            {
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);

                // The subfolder name is the year followed by the bimester number padded to two
                // digits, so bimester 3 gives the year digits then "03".
                string nomeDiretorio = string.Format(@"{0}\{1}{2}", diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, bimestre.Numero.ToString("D2"));

                if (!Directory.Exists(nomeDiretorio))
                    Directory.CreateDirectory(nomeDiretorio);

                // Each branch builds a file name stamped with the current time, so repeated runs
                // add new files instead of overwriting.
                if (situacaoEnvio == Dominio.SituacaoEnvio.Enviado)
                {
                    // The hh format is a 12-hour clock, and the name carries no AM/PM marker.
                    StreamWriter linhaString = new StreamWriter(string.Format(@"{0}\RevisaoLancamentoCreditoTributarioSucesso_{1}.txt", nomeDiretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));

                    StringBuilder linha = new StringBuilder();

                    linha.Append("**********************   REVISÃO LANÇAMENTO CREDITO TRIBUTARIO ENVIADOS COM SUCESSO AO TCE SC   *********************");

                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();
                    linhaString.WriteLine("  ");
                    linha.Clear();

                    linha.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));

                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();
                    linhaString.WriteLine("  ");
                    linha.Clear();

                    // Column headers line up with the fixed widths used in the AppendFormat below.
                    linha.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   INDI_REDUCAO.   DT_REVISAO   VL_REVISAO");
                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();

                    // A null list makes ObterLoteRevisaoLancamentoCreditoTributario return the
                    // stored lot unchanged, without adding revisions or saving, or null when no
                    // lot exists.
                    Dominio.LoteRevisaoLancamentoCreditoTributario lote = this.ObterLoteRevisaoLancamentoCreditoTributario(bimestre, null);
                    // When no lot exists, revisoes stays null and only the headers are written.
                    IEnumerable<Dominio.RevisaoLancamentoCreditoTributario> revisoes = lote?.Revisoes.Where(w => w.SituacaoEnvio == situacaoEnvio);

                    if (revisoes != null)
                    {
                        foreach (var revisao in revisoes)
                        {
                            // Negative widths left-align each field; for example, {0,-11} pads the
                            // posting year to 11 characters to match "ANO_LANC.  ". The property
                            // number is formatted only when a registration is present, otherwise
                            // the column is empty.
                            linha.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-16}{5,-13}{6}"
                                                  , revisao.LancamentoCreditoTributario.AnoLancamento.ToString()
                                                  , revisao.LancamentoCreditoTributario.CodigoLancamento
                                                  , revisao.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte.ToString()
                                                  , revisao.LancamentoCreditoTributario?.Cadastro != null ? revisao.LancamentoCreditoTributario.Cadastro.CodTipoCadastro.NrInscricaoImobiliariaFormatado(revisao.LancamentoCreditoTributario?.Cadastro?.NrInscricaoImobiliaria) : string.Empty
                                                  , revisao.IndicativoReducaoLancamentoCreditoTributario.ToString()
                                                  , revisao.DataRevisao.ToString("dd/MM/yyyy")
                                                  , revisao.ValorOperacaoRevisao.ToString());

                            linhaString.WriteLine(linha.ToString());
                            linha.Clear();
                        }
                    }

                    linhaString.Close();
                    linhaString.Dispose();
                }
                else if (situacaoEnvio == Dominio.SituacaoEnvio.Erro)
                {
                    // The failure report lists stored return messages rather than lot revisions,
                    // so it also covers postings that never entered the lot.
                    StreamWriter linhaString = new StreamWriter(string.Format(@"{0}\RevisaoLancamentoCreditoTributarioFalhaEnvio_{1}.txt", nomeDiretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));
                    StringBuilder linha = new StringBuilder();

                    linha.Append("**********************   REVISÃO LANÇAMENTO CREDITO TRIBUTARIO COM FALHA PARA ENVIO TCE SC   *********************");

                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();
                    linhaString.WriteLine("  ");
                    linha.Clear();

                    linha.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));

                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();
                    linhaString.WriteLine("  ");
                    linha.Clear();

                    // The legend explains the abbreviations used in the "posting not found"
                    // message built by EhValidoLancamentoCreditoTributario.
                    linha.AppendLine("**  LEGENDA");
                    linha.AppendLine("NN: Nosso Número");
                    linha.AppendLine("NS: Número de Sequencia");
                    linha.AppendLine("DTM: Data de Movimento");
                    linha.AppendLine("TPH: Tipo Histórico");

                    linhaString.WriteLine(linha.ToString());
                    linha.Clear();
                    linhaString.WriteLine("  ");
                    linha.Clear();

                    // If the repository fails, this returns an empty list, so the report keeps
                    // only its headers and legend.
                    IList<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> mensagensRetorno = this.ObterMensagemRetornoRevisaoCreditoTributario(bimestre);

                    // The column header is written only when at least one message exists.
                    if(mensagensRetorno.Count > 0)
                    {
                        linha.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   COD_RETORNO_TCE   DESCRIÇÃO");
                        linhaString.WriteLine(linha.ToString());
                        linha.Clear();

                        foreach (var mensagem in mensagensRetorno)
                        {
                            linha.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-18}{5}"
                                                  , mensagem.AnoLancamento.ToString()
                                                  , mensagem.CodigoLancamento.ToString()
                                                  , mensagem.NrMatriculaContribuinte
                                                  , mensagem.NrInscricaoImobiliaria != null ? mensagem.CodTipoCadastro.NrInscricaoImobiliariaFormatado(mensagem.NrInscricaoImobiliaria) : string.Empty
                                                  , mensagem.CodigoRetornoTCE.ToString()
                                                  , mensagem.Descricao);

                            linhaString.WriteLine(linha.ToString());
                            linha.Clear();
                        }
                    }


                    linhaString.Close();
                    linhaString.Dispose();

                }
            }
            catch (Exception ex)
            {
                // Only the message text of the original exception is kept in the new exception;
                // the inner exception is not attached.
                throw new Exception("Não foi possível gerar o arquivo de retorno de de revisão de lançamento de crédito tributário. Detalhes:" + ex.Message);
            }
        }


        /// <summary>
        /// Reads the stored return messages of the bimester. On any repository failure the
        /// transaction is cancelled and the empty list created at the start is returned.
        /// </summary>
        IList<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> ObterMensagemRetornoRevisaoCreditoTributario(Bimestre bimestre)
        {

            IList<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> mensagens = new List<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario>();

            using (MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio repositorio = new MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio())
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
        /// Maps each raw row to a transmission DTO, then merges duplicates through Agrupamento.
        /// Operation code is 1 when SituacaoParcela is 1 and 3 otherwise. The reduction flag is 'N'
        /// when IndicadorEstorno is 0 and 'S' otherwise.
        /// </summary>
        IList<RevisaoLancamentoCreditoTributarioDTO> ConverterParaDadosIA(IEnumerable<RevisaoLancamentoCreditoTributarioARDTO> listaRevisaoARDTO)
        {
            IList<RevisaoLancamentoCreditoTributarioDTO> listaRevisao = new List<RevisaoLancamentoCreditoTributarioDTO>();

            foreach (var revisaoARDTO in listaRevisaoARDTO)
            {
                RevisaoLancamentoCreditoTributarioDTO revisaoIADTO = new RevisaoLancamentoCreditoTributarioDTO();

                // The credit type code is derived from the registration type, the tax and the
                // revenue nature together.
                revisaoIADTO.LancCodigoTipoCredito = (short)Dominio.TipoCredito.ObterTipoCredito(revisaoARDTO.TipoCadastro, revisaoARDTO.Tributo, revisaoARDTO.NaturezaReceita);

                revisaoIADTO.LancCodigoOperacao = (revisaoARDTO.SituacaoParcela == 1) ? (short)1 : (short)3;

                revisaoIADTO.LancNossoNumero = (long)(revisaoARDTO.NossoNumero);
                revisaoIADTO.LancDataMovimento = revisaoARDTO.DataMovimentoHistoricoLancamento;
                revisaoIADTO.LancTipoHistorico = revisaoARDTO.TipoHistoricoHistoricoLancamento;
                revisaoIADTO.LancNrSequencia = revisaoARDTO.NumeroSequenciaHistoricoLancamento;
                revisaoIADTO.DataRevisao = revisaoARDTO.DataContabil;
                revisaoIADTO.ValorOperacao = revisaoARDTO.ValorOperacao;
                revisaoIADTO.IndicativoReducaoLancamentoCredito = revisaoARDTO.IndicadorEstorno.Equals(0) ? 'N' : 'S';
                revisaoIADTO.DescricaoMotivoRevisao = revisaoARDTO.DescricaoMotivoEstorno;

                listaRevisao.Add(revisaoIADTO);
            }

            // Sequence numbers are assigned only after grouping, so each merged revision gets
            // exactly one.
            return Agrupamento(listaRevisao);
        }

        /// <summary>
        /// Merges DTOs that agree on all ten key fields into one, summing ValorOperacao, and
        /// numbers each group from the repository's sequence. Null or empty input is returned as
        /// is, and no sequence number is fetched.
        /// </summary>
        IList<RevisaoLancamentoCreditoTributarioDTO> Agrupamento(IList<RevisaoLancamentoCreditoTributarioDTO> listaRevisaoDTO)
        {
            if (listaRevisaoDTO == null || listaRevisaoDTO.Count == 0)
            {
                return listaRevisaoDTO;
            }

            // Read once per call. The counter is pre-incremented per group, so the first group
            // gets this value plus one.
            long codigoSequencial = ObtemProximoCodigoSequencialRevisao();

            // Example: three DTOs with values 10, 5 and 7, where the first two share every key,
            // give two DTOs. The first has 15 and sequence N+1; the second has 7 and sequence N+2.
            // ToList runs the projection at once, so the counter moves exactly once per group.
            return listaRevisaoDTO.GroupBy(g => new {g.AnoLancamento, g.DataRevisao, g.IndicativoReducaoLancamentoCredito, g.DescricaoMotivoRevisao, g.LancNossoNumero, g.LancDataMovimento, g.LancTipoHistorico, g.LancNrSequencia, g.LancCodigoTipoCredito, g.LancCodigoOperacao })
                .Select(cl => new RevisaoLancamentoCreditoTributarioDTO
                {
                    AnoLancamento = cl.First().AnoLancamento,
                    CodigoSequencialLancamento = cl.First().CodigoSequencialLancamento,
                    CodigoSequencialRevisao = ++codigoSequencial,
                    DataRevisao = cl.First().DataRevisao,
                    DescricaoMotivoRevisao = cl.First().DescricaoMotivoRevisao,
                    IndicativoReducaoLancamentoCredito = cl.First().IndicativoReducaoLancamentoCredito,
                    LancCodigoOperacao = cl.First().LancCodigoOperacao,
                    LancCodigoTipoCredito = cl.First().LancCodigoTipoCredito,
                    LancDataMovimento = cl.First().LancDataMovimento,
                    LancNossoNumero = cl.First().LancNossoNumero,
                    LancNrSequencia = cl.First().LancNrSequencia,
                    LancTipoHistorico = cl.First().LancTipoHistorico,
                    ValorOperacao = cl.Sum(c => c.ValorOperacao),
                }).ToList();
        }

        /// <summary>
        /// Asks the revision repository for its current sequence value and disposes the repository
        /// right after.
        /// </summary>
        long ObtemProximoCodigoSequencialRevisao()
        {
            using (RevisaoLancamentoCreditoTributarioRepositorio rep = new RevisaoLancamentoCreditoTributarioRepositorio())
            {
                return rep.ObtemProximoCodigoSequencialRevisao();
            }
        }

        /// <summary>
        /// Saves each message with a zero nossoNumero argument. Unlike the single-message helper,
        /// failures are not caught here and reach the caller.
        /// </summary>
        void SalvarAlterar(IEnumerable<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> mensagensRetorno)
        {
            using (MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio mensagemRetornoRepositorio = new MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio())
            {
                foreach (var mensagem in mensagensRetorno)
                {
                    mensagemRetornoRepositorio.AtualizarMensagemRetorno(mensagem, 0);
                }
            }
        }

        /// <summary>
        /// Finds the stored lot for the bimester's year and number, then merges the given revisions
        /// into it or builds a new lot from them, and saves the result. A null list means
        /// read-only: the lot, or null, is returned without merging or saving.
        /// </summary>
        Dominio.LoteRevisaoLancamentoCreditoTributario ObterLoteRevisaoLancamentoCreditoTributario(Bimestre bimestre, IEnumerable<RevisaoLancamentoCreditoTributarioDTO> revisoesNaoProcessadas)
        {
            Dominio.LoteRevisaoLancamentoCreditoTributario lote = null;

            using (LoteRevisaoLancamentoCreditoTributarioRepositorio repositorio = new LoteRevisaoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    // Matches on both the year of the bimester's start date and the bimester
                    // number, and takes the first match.
                    lote = repositorio.ObterTodos().OfType<Dominio.LoteRevisaoLancamentoCreditoTributario>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();

                    if (lote != null)
                    {
                        // Reads Revisoes while the repository is still open; the value is not
                        // used, so this read is its only effect.
                        var carregarRevisoesLote = lote.Revisoes;
                    }

                    //adiciona lista de revisão de lançamentos que não estão presentes na lista encontrada.
                    //Caso ocorra falha no envio da requisição.

                    if (revisoesNaoProcessadas == null)
                    {
                        // Returning here skips SalvarAlterar below, so report generation never
                        // writes to the lot.
                        return lote;
                    }

                    // An empty but non-null list with no stored lot still creates and saves an
                    // empty lot.
                    if (lote != null)
                    {
                        AdicionarRevisaoLancamentoCreditoTributarioNaoTransmitidos(bimestre, lote, revisoesNaoProcessadas);
                    }
                    else
                    {
                        lote = CriarLote(bimestre, revisoesNaoProcessadas);
                    }
                }
                catch (Exception ex)
                {
                    // The original exception is kept as the inner exception.
                    throw new Exception("Ocorreu uma falha ao buscar o lote de revisão de lançamento de crédito tributário.", ex);
                }
            }

            // Runs after the lookup repository is disposed, through a separate repository
            // instance.
            SalvarAlterar(lote);

            return lote;
        }

        /// <summary>
        /// Metodo que adiciona no lote as revisões de lançamento não transmitidos porque ocorreu alguma falha no envio da requisição.
        /// </summary>
        /// <param name="bimestre">Representa o bimestre para gerar a informação.</param>
        /// <param name="lote">Objeto lote de revisão de lançamento de crédito tributário.</param>
        /// <param name="revisoesNaoProcessadas">Representa lista das revisões de lançamento não processados.</param>
        void AdicionarRevisaoLancamentoCreditoTributarioNaoTransmitidos(Bimestre bimestre, Dominio.LoteRevisaoLancamentoCreditoTributario lote, IEnumerable<RevisaoLancamentoCreditoTributarioDTO> revisoesNaoProcessadas)
        {
            // Revisions already sent are skipped. Those in the lot that are not yet sent are
            // refreshed and reset to NaoEnviado, and new ones are appended. Any failure other than
            // NegocioException is wrapped and rethrown.
            try
            {
                // All postings of the bimester are loaded once and passed to every lookup below,
                // so no query is made per revision.
                LancamentoCreditoTributarioServico lctServico = new LancamentoCreditoTributarioServico();
                var listaLancamentoCreditosTributarios = lctServico.ObterListaTodosLancamentoCreditoTributario(bimestre);

                // A revision in the lot matches when its posting agrees on movement date, history
                // type, sequence, nossoNumero, credit type and operation code.
                foreach (var revisaoNaoProcessada in revisoesNaoProcessadas)
                {
                    //Tratamento para os casos em que já foi enviado em tentativas anteriores como sucesso.
                    var revisaoLote = lote.Revisoes.Where(c => ( c.LancamentoCreditoTributario.DataMovimento == revisaoNaoProcessada.LancDataMovimento && c.LancamentoCreditoTributario.TipoHistorico == revisaoNaoProcessada.LancTipoHistorico && c.LancamentoCreditoTributario.NrSequencia == revisaoNaoProcessada.LancNrSequencia && c.LancamentoCreditoTributario.NossoNumero == revisaoNaoProcessada.LancNossoNumero && c.LancamentoCreditoTributario.CodigoTipoCredito == revisaoNaoProcessada.LancCodigoTipoCredito && c.LancamentoCreditoTributario.CodigoTipoOperacao == revisaoNaoProcessada.LancCodigoOperacao )).FirstOrDefault();

                    // A revision already sent keeps its stored values and is not sent again.
                    if(revisaoLote != null && revisaoLote.SituacaoEnvio == Dominio.SituacaoEnvio.Enviado)
                        continue;

                    // The lookup happens outside the inner try, so a failure here reaches the
                    // outer catch and aborts the whole merge.
                    Dominio.LancamentoCreditoTributario lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre, revisaoNaoProcessada, lctServico, listaLancamentoCreditosTributarios);

                    try
                    {
                        // A missing posting throws NegocioException, which the catch below turns
                        // into a stored message, and the revision is left out of the lot.
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, revisaoNaoProcessada);

                        // The new revision carries the grouped DTO's sequence number, date, summed
                        // value, reduction flag and reason.
                        Dominio.RevisaoLancamentoCreditoTributario revisaoLancamentoCreditoTributario = new Dominio.RevisaoLancamentoCreditoTributario(lancamentoCreditoTributario, revisaoNaoProcessada.CodigoSequencialRevisao, revisaoNaoProcessada.DataRevisao, revisaoNaoProcessada.ValorOperacao, revisaoNaoProcessada.IndicativoReducaoLancamentoCredito, revisaoNaoProcessada.DescricaoMotivoRevisao);

                        // Only when no matching revision exists is the newly built one added;
                        // otherwise the existing one is updated in place.
                        if (revisaoLote == null)
                        {
                            lote.AdicionarRevisaoLancamentoCreditoTributario(revisaoLancamentoCreditoTributario);
                        }
                        else
                        {
                            // The revision is taken out of the lot before its fields change and
                            // added back afterwards. This way the lot holds it with the updated
                            // values, and it goes back to NaoEnviado so it is sent again.
                            lote.RemoverRevisaoLancamentoCreditoTributario(revisaoLote);

                            revisaoLote.LancamentoCreditoTributario = lancamentoCreditoTributario;
                            revisaoLote.CodigoSequencialRevisao = revisaoNaoProcessada.CodigoSequencialRevisao;
                            revisaoLote.DataRevisao = revisaoNaoProcessada.DataRevisao;
                            revisaoLote.ValorOperacaoRevisao = revisaoNaoProcessada.ValorOperacao;
                            revisaoLote.IndicativoReducaoLancamentoCreditoTributario = revisaoNaoProcessada.IndicativoReducaoLancamentoCredito;
                            revisaoLote.MotivoRevisao = revisaoNaoProcessada.DescricaoMotivoRevisao;
                            revisaoLote.AlterarSituacaoEnvio(Dominio.SituacaoEnvio.NaoEnviado);

                            lote.AdicionarRevisaoLancamentoCreditoTributario(revisaoLote);
                        }
                    }
                    catch (Dominio.NegocioException ne)
                    {
                        // With a posting found, the message carries its year, code, registration
                        // and taxpayer; otherwise zeros and nulls stand in, and only the
                        // nossoNumero identifies the revision.
                        if (lancamentoCreditoTributario != null)
                        {
                            this.RegistrarMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre, lancamentoCreditoTributario.AnoLancamento, lancamentoCreditoTributario.CodigoLancamento, revisaoNaoProcessada.CodigoSequencialRevisao, lancamentoCreditoTributario.Cadastro.CodTipoCadastro, lancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria, lancamentoCreditoTributario.Contribuinte.NrMatriculaContribuinte, ne);
                        }
                        else
                        {
                            this.RegistrarMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre, 0, 0, revisaoNaoProcessada.CodigoSequencialRevisao, 0, null, null, ne, 0, revisaoNaoProcessada.LancNossoNumero);
                        }
                        
                    }
                }
            }
            catch (Exception ex)
            {
                // The original exception is kept as the inner exception.
                throw new Exception("Ocorreu uma falha ao adicionar revisão de lançamento de credito tributario não transmitidos no lote.", ex);
            }
        }

        /// <summary>
        /// Throws NegocioException when the posting is null, quoting nossoNumero, sequence,
        /// movement date and history type under the abbreviations explained in the failure report's
        /// legend.
        /// </summary>
        void EhValidoLancamentoCreditoTributario(Dominio.LancamentoCreditoTributario lancamentoCreditoTributario, RevisaoLancamentoCreditoTributarioDTO revisaoNaoProcessado)
        {
            if (lancamentoCreditoTributario == null)
            {
                throw new Dominio.NegocioException(String.Format("Lançamento não encontrado. NN: {0} / NS: {1} / DTM: {2} / TPH: {3}", revisaoNaoProcessado.LancNossoNumero, revisaoNaoProcessado.LancNrSequencia, revisaoNaoProcessado.LancDataMovimento.ToString("dd/MM/yyyy"), revisaoNaoProcessado.LancTipoHistorico));
            }
        }

        /// <summary>
        /// Delegates to the posting service, matching on six key fields within the preloaded list
        /// of the bimester's postings.
        /// </summary>
        Dominio.LancamentoCreditoTributario ObterLancamentoCreditoTributario(Bimestre bimestre, RevisaoLancamentoCreditoTributarioDTO revisaoNaoProcessada, LancamentoCreditoTributarioServico lancamentoCreditoTributarioServico, IList<Dominio.LancamentoCreditoTributario> listaLancamentoCreditosTributarios)
        {
            return lancamentoCreditoTributarioServico.ObterLancamentoCreditoTributarioPeloChave(bimestre,
                revisaoNaoProcessada.LancCodigoTipoCredito,
                revisaoNaoProcessada.LancCodigoOperacao,
                revisaoNaoProcessada.LancDataMovimento,
                revisaoNaoProcessada.LancTipoHistorico,
                revisaoNaoProcessada.LancNrSequencia,
                revisaoNaoProcessada.LancNossoNumero,
                listaLancamentoCreditosTributarios);           
        }
        

        /// <summary>
        /// Builds an unsaved lot for the bimester that holds one revision for each DTO whose
        /// posting is found. Each DTO without a posting is recorded as a return message and
        /// skipped.
        /// </summary>
        Dominio.LoteRevisaoLancamentoCreditoTributario CriarLote(Bimestre bimestre, IEnumerable<RevisaoLancamentoCreditoTributarioDTO> listaRevisoesNaoProcessadas)
        {
            try
            {
                // Year and bimester number are cast to short for the lot's constructor.
                Dominio.LoteRevisaoLancamentoCreditoTributario novoLote = new Dominio.LoteRevisaoLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);
                LancamentoCreditoTributarioServico lctServico = new LancamentoCreditoTributarioServico();
				// Loaded once and reused for every lookup in the loop.
				var listaLancamentoCreditosTributarios = lctServico.ObterListaTodosLancamentoCreditoTributario(bimestre);

                // Unlike the merge path, nothing is checked for being sent already, because a new
                // lot holds no earlier revisions.
                foreach (var revisao in listaRevisoesNaoProcessadas)
                {
                    long codigoSequencial = revisao.CodigoSequencialRevisao;
                    Dominio.LancamentoCreditoTributario lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre, revisao, lctServico, listaLancamentoCreditosTributarios);

                    try
                    {
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, revisao);

                        Dominio.RevisaoLancamentoCreditoTributario revisaoLancamentoCreditoTributario = new Dominio.RevisaoLancamentoCreditoTributario(lancamentoCreditoTributario, codigoSequencial, revisao.DataRevisao, revisao.ValorOperacao, revisao.IndicativoReducaoLancamentoCredito, revisao.DescricaoMotivoRevisao);

                        novoLote.AdicionarRevisaoLancamentoCreditoTributario(revisaoLancamentoCreditoTributario);
                    }
                    catch (Dominio.NegocioException ne)
                    {
                        if (lancamentoCreditoTributario != null)
                        {
                            this.RegistrarMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre, lancamentoCreditoTributario.AnoLancamento, lancamentoCreditoTributario.CodigoLancamento, revisao.CodigoSequencialRevisao, lancamentoCreditoTributario.Cadastro.CodTipoCadastro, lancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria, lancamentoCreditoTributario.Contribuinte.NrMatriculaContribuinte, ne);
                        }
                        else
                        {
                            // With no posting, zeros and nulls fill the identifying fields, and
                            // the DTO's nossoNumero is passed so the message can still be traced.
                            this.RegistrarMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre, 0, 0, codigoSequencial, 0, null, null, ne, 0, revisao.LancNossoNumero);
                        }

                    }
                }

                return novoLote;
            }
            catch (Exception ex)
            {
                throw new Exception("Não foi possível criar novo lote de revisão de lançamento de crédito tributário.", ex);
            }
        }

        /// <summary>
        /// Saves one return message for the bimester, stamped with the current time and the
        /// exception's text. codigoRetornoTCE and nossoNumero default to 0 when not given. Save
        /// failures cancel the transaction and are swallowed.
        /// </summary>
        void RegistrarMensagemRetornoRevisaoLancamentoCreditoTributario(Bimestre bimestre, int anoLancamento, long codigoLancamento, long codigoSequencialRevisao, short codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, Dominio.NegocioException ne, long codigoRetornoTCE = 0, long nossoNumero = 0)
        {
            using (MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio rep = new MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    // The posting year is cast to short and the posting code is stored as text.
                    Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario mensagemRetorno = new Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero, (short)anoLancamento, codigoLancamento.ToString(), codigoSequencialRevisao, nrMatriculaContribuinte, codTipoCadastro, nrInscricaoImobiliaria, DateTime.Now, ne.Message, codigoRetornoTCE);

                    // nossoNumero goes to the repository separately from the message object.
                    rep.AtualizarMensagemRetorno(mensagemRetorno, nossoNumero);
                }
                catch (Exception)
                {
                    rep.CancelarTransacao();
                }

            }
        }

        /// <summary>
        /// Inserts or updates the lot through its own repository instance. Unlike the message
        /// helpers, a failure cancels the transaction and is rethrown wrapped, so the caller stops.
        /// </summary>
        void SalvarAlterar(Dominio.LoteRevisaoLancamentoCreditoTributario lote)
        {
            using (LoteRevisaoLancamentoCreditoTributarioRepositorio repositorio = new LoteRevisaoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    repositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote da revisão de lançamento crédito tributário.", ex);
                }
            }
        }

        /// <summary>
        /// Handles one batch response. An OK status marks each listed revision as Enviado or Erro
        /// and returns a message for each Erro. Any other status throws with the response's message
        /// as the inner exception. The lot is changed in place, not replaced.
        /// </summary>
        IEnumerable<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> TratarRetorno(RetornoTCE retorno, ref Dominio.LoteRevisaoLancamentoCreditoTributario lote)
        {

            IList<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario> mensagens = new List<Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario>();

            // The status is compared without regard to case.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        // Each data item's Valor is read by reflection for properties named
                        // "mensagem" and "codigo", so any object with those property names works.
                        string mensagemStatus = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        string codigoRetornoTCE = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();

                        // A duplicate-revision code counts as sent, so a revision already accepted
                        // on an earlier attempt is not turned into an error.
                        if (mensagemStatus.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigoRetornoTCE == REVISAO_JA_CADASTRADO)
                        {
                            // Chave is matched against the revision ID as text; this is the ID
                            // that ConverterParaDadosEnvio sent as Id.
                            lote.Revisoes.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault().AlterarSituacaoEnvio(Dominio.SituacaoEnvio.Enviado);
                        }
                        else
                        {
                            var revisao = lote.Revisoes.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            revisao.AlterarSituacaoEnvio(Dominio.SituacaoEnvio.Erro);


                            // The message takes the lot's year and bimester and the revision's own
                            // sequence number. When there is no registration, the registration
                            // type becomes 0. The returned code text is parsed to a 64-bit number,
                            // so it must be numeric.
                            mensagens.Add(new Dominio.MensagemRetornoRevisaoLancamentoCreditoTributario(lote.Ano
                                , lote.Bimestre
                                , revisao.LancamentoCreditoTributario.AnoLancamento
                                , revisao.LancamentoCreditoTributario.CodigoLancamento.ToString()
                                , revisao.CodigoSequencialRevisao
                                , revisao.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte
                                , revisao.LancamentoCreditoTributario?.Cadastro != null ? revisao.LancamentoCreditoTributario.Cadastro.CodTipoCadastro : (short)0
                                , revisao.LancamentoCreditoTributario?.Cadastro?.NrInscricaoImobiliaria
                                , DateTime.Now
                                , mensagemStatus
                                , Int64.Parse(codigoRetornoTCE)));
                        }
                    }
                }
            }
            else
            {
                throw new Exception("Erro ao enviar arquivo de revisão de lançamento de crédito tributário", new Exception(retorno.Mensagem));
            }

            return mensagens;
        }

        /// <summary>
        /// Deletes the stored return messages that match the given posting, registration and
        /// taxpayer keys. A null nossoNumero is passed as 0, and failures cancel the transaction
        /// and are swallowed.
        /// </summary>
        void RemoverMensagemRetornoRevisaoLancamentoCreditoTributario(short ano, short bimestre, short anoLancamento, string codigoLancamento, short codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, long? nossoNumero)
        {
            using (MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio rep = new MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    rep.RemoverMensagemRetornoRevisaoLancamentoCreditoTributario(ano, bimestre, anoLancamento, codigoLancamento, codTipoCadastro, nrInscricaoImobiliaria, nrMatriculaContribuinte, nossoNumero.GetValueOrDefault(0));
                }
                catch (Exception)
                {
                    rep.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Reads the raw rows whose dates fall within the bimester's start and end dates, as the
        /// DAO's range query defines it.
        /// </summary>
        IEnumerable<RevisaoLancamentoCreditoTributarioARDTO> ObterRevisaoLancamentoCreditoTributarioNaoProcessados(Bimestre bimestre)
        {
            return revisaoLancamentoCreditoTributarioDAO.ObterRevisaoLancamentoCreditoTributario(bimestre.DataInicial, bimestre.DataFinal);
        }

        /// <summary>
        /// Sends the lot's revisions that are not yet sent, in slices of qtdLoteEmEscala, returning
        /// one response per slice in order. qtdLoteEmEscala must be greater than zero; with zero, i
        /// never advances.
        /// </summary>
        IList<RetornoTCE> Transmitir(Dominio.LoteRevisaoLancamentoCreditoTributario lote, int qtdLoteEmEscala)
        {
            IEnumerable<RevisaoLancamentoCreditoTributarioEnvio> revisaoLancamentoCreditosTributariosDTO = this.ConverterParaDadosEnvio(lote.Revisoes);

            // With nothing to send, a synthetic OK response with no data is returned, so the
            // caller's loop has nothing to mark.
            if (revisaoLancamentoCreditosTributariosDTO == null || revisaoLancamentoCreditosTributariosDTO.Count() == 0)
            {
                RetornoTCE retorno = new RetornoTCE();
                retorno.Mensagem = "Não foram encontrados revisões de lançamento de crédito tributário.";
                retorno.Status = "OK";

                return new List<RetornoTCE>() { retorno };
            }

            IList<RetornoTCE> retornosTCE = new List<RetornoTCE>();
            // Example: 25 revisions with a batch size of 10 make three calls, with slices starting
            // at 0, 10 and 20 of sizes 10, 10 and 5.
            for (int i = 0; i < revisaoLancamentoCreditosTributariosDTO.Count(); i += qtdLoteEmEscala)
            {
                RetornoTCE retornoTCE = new RetornoTCE();

                var listaEnvio = revisaoLancamentoCreditosTributariosDTO.Skip(i).Take(qtdLoteEmEscala);

                // Every slice is sent under the lot's year and bimester.
                retornoTCE = this.transmissor.Transmitir(lote.Ano, lote.Bimestre, listaEnvio);

                retornosTCE.Add(retornoTCE);                
            }

            return retornosTCE;
        }

        /// <summary>
        /// Builds the payload from every revision not yet marked Enviado, so both NaoEnviado and
        /// Erro revisions are resent. Returns null, not an empty list, when none qualify.
        /// </summary>
        IEnumerable<RevisaoLancamentoCreditoTributarioEnvio> ConverterParaDadosEnvio(IEnumerable<Dominio.RevisaoLancamentoCreditoTributario> revisoesLancamentoCreditosTributarios)
        {
            // Stays null when no revision qualifies, which Transmitir checks for.
            List<RevisaoLancamentoCreditoTributarioEnvio> listaRevisaoEnvio = null;

            // The filter is lazy and is evaluated again by Count and by the loop.
            revisoesLancamentoCreditosTributarios = revisoesLancamentoCreditosTributarios.Where(w => w.SituacaoEnvio != Dominio.SituacaoEnvio.Enviado);

            if (revisoesLancamentoCreditosTributarios != null && revisoesLancamentoCreditosTributarios.Count() > 0)
            {
                listaRevisaoEnvio = new List<RevisaoLancamentoCreditoTributarioEnvio>();
            }

            foreach (var revisaoLancamentoCreditoTributario in revisoesLancamentoCreditosTributarios)
            {
                listaRevisaoEnvio.Add(new RevisaoLancamentoCreditoTributarioEnvio()
                {
                    Id = (int)revisaoLancamentoCreditoTributario.ID,
                    AnoLancamento = (int)revisaoLancamentoCreditoTributario.LancamentoCreditoTributario.AnoLancamento,
                    CodigoLancamento = revisaoLancamentoCreditoTributario.LancamentoCreditoTributario.CodigoLancamento.ToString(),
                    CodigoSequencialRevisao = revisaoLancamentoCreditoTributario.CodigoSequencialRevisao,
                    DataRevisao = revisaoLancamentoCreditoTributario.DataRevisao,
                    ValorOperacaoRevisao = revisaoLancamentoCreditoTributario.ValorOperacaoRevisao,
                    IndicativoReducaoLancamentoCreditoTributario = revisaoLancamentoCreditoTributario.IndicativoReducaoLancamentoCreditoTributario,
                    MotivoRevisao = revisaoLancamentoCreditoTributario.MotivoRevisao
                });
            }

            // Each entry's Id is the revision ID cast to int; responses refer back to it through
            // their Chave.
            return listaRevisaoEnvio;
        }

        /// <summary>
        /// Deletes the stored return messages of the bimester before a new transmission, so the
        /// failure report shows only the latest run.
        /// </summary>
        void LimparMensagemRetornoRevisaoLancamentoCreditoTributario(Bimestre bimestre)
        {
            using (MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio mensagemRetornoRepositorio = new MensagemRetornoRevisaoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    mensagemRetornoRepositorio.LimparMensagemRetornoRevisaoLancamentoCreditoTributario(bimestre);
                }
                catch (Exception)
                {
                    // The failure is swallowed after cancelling, so the caller goes on to transmit
                    // anyway.
                    mensagemRetornoRepositorio.CancelarTransacao();
                }
            }
        }
    }
}
