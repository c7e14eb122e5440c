/*
 * Sends tax-credit entries for one bimester to the TCE and keeps their send state in one stored
 * lot per bimester. TransmitirLancamentoCreditoTributario reads raw entries through the DAO and
 * turns them into DTOs that are grouped, summed and numbered. It merges them in slices into the
 * stored lot, sends every entry not yet Enviado in chunks through the transmitter, and writes each
 * reply back as a new send state plus, for failures, a stored return message. CriarArquivoRetorno
 * later renders either the sent entries or the stored messages as a text report. Repositories are
 * opened per operation, and the only state kept between calls is the per-year code counter and the
 * transmitter.
 */
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Transmissao;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Text;

namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// An instance holds the per-year code counter and a transmitter built once at construction, so
    /// parameter values changed after construction are not seen until a new instance is created.
    /// </summary>
    public class LancamentoCreditoTributarioServico
    {

        /// <summary>
        /// Loaded once in the constructor. Only the Usuario, Senha and UGMunicipio keys are read
        /// from it, matched without regard to case.
        /// </summary>
        IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Built once in the constructor from the three parameters. Transmitir sends every chunk
        /// through this single instance.
        /// </summary>
        LancamentoCreditoTributarioTransmissor transmissor;
        /// <summary>
        /// Source of the raw entries. ObterListaLancamentoCreditoTributario queries it with the
        /// bimester's first and last date.
        /// </summary>
        LancamentoCreditoTributarioDAO lancamentoCreditoTributarioDAO;
        /// <summary>
        /// Compared as a string with the codigo property that TratarRetorno reads from each reply
        /// item.
        /// </summary>
        private const string LANCAMENTO_JA_CADASTRADO = "2020043";
        /// <summary>
        /// Maps a launch year to the last CodigoLancamento handed out by this instance. It lives as
        /// long as the instance, so codes keep rising across several runs of the same service
        /// object, and the repository is asked only once per year.
        /// </summary>
        private Dictionary<short, long> controleSequencia = new Dictionary<short, long>();

        /// <summary>
        /// Must succeed before any other member is used, because the DAO and the transmitter are
        /// created only here. Parameters are loaded for the ids in listaParametro, and the stored
        /// password is passed through DescriptografarDados before the transmitter gets it.
        /// </summary>
        public LancamentoCreditoTributarioServico()
        {
            if (lancamentoCreditoTributarioDAO == null)
            {
                lancamentoCreditoTributarioDAO = new LancamentoCreditoTributarioDAO();
            }

            List<short> listaParametro = new List<short>() { 1, 2 };
            var parametroServico = new ParametroSistemaIA();
            parametros = parametroServico.CarregarParametros(listaParametro);

            if (transmissor == null)
            {
                // Each of the three keys must exist among the loaded parameters, since Valor is
                // read directly from the first match.
                string usuario = parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string senha = parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string municipio = parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                Criptografia criptografia = new Criptografia("");
                transmissor = new LancamentoCreditoTributarioTransmissor(municipio, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// The order of steps matters. The bimester's old return messages are cleared first, so
        /// after the run the store holds only messages raised by this run's lot building and
        /// replies. The lot is saved before sending, and replies are matched back to entries by the
        /// ID sent with each one. A reply whose status is not OK throws out of TratarRetorno and
        /// stops the loop: replies already handled stay saved and later ones are not processed.
        /// </summary>
        public IList<RetornoTCE> TransmitirLancamentoCreditoTributario(Bimestre bimestre, int qtdLoteEmEscala)
        {
            LimparMensagemRetornoLancamentoCreditoTributario(bimestre);

            var lancamentoCreditoTributaroARs = ObterListaLancamentoCreditoTributario(bimestre);

            var lancamentoCreditoTributarioDTO = ConverterParaDadosIA(lancamentoCreditoTributaroARs);

            LoteLancamentoCreditoTributario lote = ObterLoteLancamentoCreditoTributarioEmEscala(bimestre, lancamentoCreditoTributarioDTO, qtdLoteEmEscala);

            IList<RetornoTCE> retornos = Transmitir(lote, qtdLoteEmEscala);

            foreach (var retorno in retornos)
            {
                // Each reply updates and persists its matched entries itself. Only the error
                // messages come back here, and they are stored as one batch per reply.
                var listaMensagensRetorno = TratarRetorno(retorno, lote);
                SalvarAlterar(listaMensagensRetorno);
            }

            // Holds one reply per chunk sent, or the single synthetic OK reply when nothing was
            // pending.
            return retornos;
        }

        /// <summary>
        /// Merges the DTOs into the stored lot in slices of qtdLoteEmEscala * 50 and saves after
        /// every slice. Example: qtdLoteEmEscala 10 gives slices of 500, so 1,200 DTOs are merged
        /// as 500, 500 and 200. The lot is then read again with a null list, which returns it
        /// without merging or saving. Fewer than 500 DTOs take the single call below, which returns
        /// the lot it saved.
        /// </summary>
        private LoteLancamentoCreditoTributario ObterLoteLancamentoCreditoTributarioEmEscala(Bimestre bimestre, IEnumerable<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributario, int qtdLoteEmEscala)
        {
            int numeroMaximoLancamentoCreditoPorLote = (qtdLoteEmEscala * 50);

            // A list of exactly the slice size (500 in the example) fails this test and goes
            // through the loop as one slice followed by the reload. An empty list passes it, so a
            // lot is still loaded or created and then saved.
            if (listaLancamentoCreditoTributario.Count() < numeroMaximoLancamentoCreditoPorLote)
            {
                return ObterLoteLancamentoCreditoTributario(bimestre, listaLancamentoCreditoTributario);
            }

            for (int i = 0; i < listaLancamentoCreditoTributario.Count(); i += numeroMaximoLancamentoCreditoPorLote)
            {
                IEnumerable<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributarioRefinada = listaLancamentoCreditoTributario.Skip(i).Take(numeroMaximoLancamentoCreditoPorLote);
                // The lot returned for each slice is discarded. Each call loads the lot afresh
                // from the repository and saves it, so slices build on each other through the
                // store rather than through a variable here.
                ObterLoteLancamentoCreditoTributario(bimestre, listaLancamentoCreditoTributarioRefinada);
            }

            // With a null list the lookup only reads. It returns the stored lot, or null when the
            // bimester has none, and does not save.
            return ObterLoteLancamentoCreditoTributario(bimestre, null);
        }

        /// <summary>
        /// Turns each raw entry into a DTO, then merges duplicates through Agrupamento, which also
        /// assigns the codes. AnoLancamento is the year of DataContabil, and the credit type is
        /// worked out from the entry's cadastre type, tribute and revenue nature.
        /// </summary>
        private IList<LancamentoCreditoTributarioDTO> ConverterParaDadosIA(IEnumerable<LancamentoCreditoTributarioARDTO> listaLancamentoCreditoTributarioAR)
        {
            IList<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributarioDTO = new List<LancamentoCreditoTributarioDTO>();

            foreach (var lancamentoCreditoTributarioAR in listaLancamentoCreditoTributarioAR)
            {
                var dataLancamento = lancamentoCreditoTributarioAR.DataContabil;

                // CodigoTipoOperacao is 1 only when SituacaoParcela is 1, and every other
                // situation maps to 3. AnoMesCompetencia depends on the credit type (see
                // ObterAnoMesCompetencia), and NossoNumero is cast to long.
                var lancamentoCreditoTributarioDTO = new LancamentoCreditoTributarioDTO
                {
                    CodigoTipoCredito = (short)TipoCredito.ObterTipoCredito(lancamentoCreditoTributarioAR.TipoCadastro, lancamentoCreditoTributarioAR.Tributo, lancamentoCreditoTributarioAR.NaturezaReceita),
                    DataLancamento = dataLancamento,
                    AnoLancamento = (short)dataLancamento.Year,
                    AnoMesCompetencia = ObterAnoMesCompetencia(TipoCredito.ObterTipoCredito(lancamentoCreditoTributarioAR.TipoCadastro, lancamentoCreditoTributarioAR.Tributo, lancamentoCreditoTributarioAR.NaturezaReceita), lancamentoCreditoTributarioAR),
                    CodigoTipoOperacao = lancamentoCreditoTributarioAR.SituacaoParcela == 1 ? (short)1 : (short)3,
                    NumeroInscricaoImobiliaria = lancamentoCreditoTributarioAR.NumeroInscricaoImobiliaria,
                    CodTipoCadastro = lancamentoCreditoTributarioAR.TipoCadastro,
                    NumeroMatriculaContribuinte = lancamentoCreditoTributarioAR.NumeroMatriculaContribuinte,
                    ValorLancamento = lancamentoCreditoTributarioAR.ValorOperacao,
                    NossoNumero = (long)lancamentoCreditoTributarioAR.NossoNumero,
                    DataMovimento = lancamentoCreditoTributarioAR.DataMovimento,
                    TipoHistorico = lancamentoCreditoTributarioAR.TipoHistorico,
                    NrSequencia = lancamentoCreditoTributarioAR.NumeroSequencia
                };

                listaLancamentoCreditoTributarioDTO.Add(lancamentoCreditoTributarioDTO);
            }

            // Values are summed only from this point on; the list built above still has one item
            // per raw row.
            return Agrupamento(listaLancamentoCreditoTributarioDTO);
        }

        /// <summary>
        /// Rows that agree on every field except ValorLancamento become one DTO whose value is
        /// their sum. Example: two rows with the same key and values 100.00 and 50.00 give one DTO
        /// of 150.00. Groups keep the order in which their keys first appear.
        /// </summary>
        private IList<LancamentoCreditoTributarioDTO> Agrupamento(IList<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributarioDTO)
        {
            // ToList at the end runs the projection once, so exactly one code is drawn per group,
            // in group order, from the per-year counter. A code is drawn for every group before
            // the merge decides whether the entry is new, already Enviado and skipped, or being
            // resent.
            return listaLancamentoCreditoTributarioDTO.GroupBy(g => new
            {
                g.CodigoTipoCredito,
                g.AnoLancamento,
                g.AnoMesCompetencia,
                g.DataLancamento,
                g.CodigoTipoOperacao,
                g.CodTipoCadastro,
                g.NumeroInscricaoImobiliaria,
                g.NumeroMatriculaContribuinte,
                g.NossoNumero,
                g.DataMovimento,
                g.TipoHistorico,
                g.NrSequencia
            }).Select(cl => new LancamentoCreditoTributarioDTO
            {
                CodigoTipoCredito = cl.First().CodigoTipoCredito,
                AnoLancamento = cl.First().AnoLancamento,
                CodigoLancamento = ObtemProximoCodigoLancamentoCreditoTributario(cl.First().AnoLancamento),
                AnoMesCompetencia = cl.First().AnoMesCompetencia,
                DataLancamento = cl.First().DataLancamento,
                CodigoTipoOperacao = cl.First().CodigoTipoOperacao,
                CodTipoCadastro = cl.First().CodTipoCadastro,
                NumeroInscricaoImobiliaria = cl.First().NumeroInscricaoImobiliaria,
                NumeroMatriculaContribuinte = cl.First().NumeroMatriculaContribuinte,
                NossoNumero = cl.First().NossoNumero,
                DataMovimento = cl.First().DataMovimento,
                TipoHistorico = cl.First().TipoHistorico,
                NrSequencia = cl.First().NrSequencia,
                ValorLancamento = cl.Sum(c => c.ValorLancamento),
            }).ToList();
        }

        /// <summary>
        /// Writes a text report in a folder per bimester, named by the year plus the two-digit
        /// bimester number (202303 for bimester 3 of 2023). Enviado lists the stored lot's entries
        /// in that state, and Erro lists the return messages stored for the bimester. Any other
        /// state creates the folders and writes nothing. A failure is rethrown as a new exception
        /// that carries only the original message text, not the original as inner exception.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                {
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);
                }

                // The folder path is joined with a literal backslash.
                string nomeDiretorio = string.Format("{0}\\{1}{2}", diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, bimestre.Numero.ToString("D2"));
                if (!Directory.Exists(nomeDiretorio))
                {
                    Directory.CreateDirectory(nomeDiretorio);
                }

                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The file name carries the current time in dd-MM-yyyy hh-mm-ss format, where
                    // hh is the 12-hour clock and no AM/PM marker is written.
                    StreamWriter sw = new StreamWriter(string.Format("{0}\\LancamentoCreditoTributarioSucesso_{1}.txt", nomeDiretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));
                    StringBuilder sb = new StringBuilder();
                    sb.Append("**********************   LANÇAMENTO DE CRÉDITO TRIBUTÁRIO ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();

                    sb.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();

                    // These header widths match the padding in the AppendFormat below: 11, 12, 23,
                    // 22, 13, 14 and 16 characters, with the value last and unpadded.
                    sb.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   TP_CREDITO   TP_OPERACAO   DT_LANCAMENTO   VL_LANCAMENTO");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    // Reads the stored lot without changing it, since a null list skips the merge
                    // and the save. When the bimester has no lot the list stays null and the file
                    // holds only the headers.
                    var loteLancamentoCreditoTributario = ObterLoteLancamentoCreditoTributario(bimestre, null);
                    var listaLancamentoCreditoTributario = loteLancamentoCreditoTributario?.LancamentoCreditosTributarios.Where(w => w.SituacaoEnvio == situacaoEnvio);

                    if(listaLancamentoCreditoTributario != null)
                    {
                        foreach (var item in listaLancamentoCreditoTributario)
                        {
                            // A missing contributor or cadastre gives an empty column: a null
                            // argument is written as nothing, and the inscription falls back to
                            // string.Empty. The inscription is formatted by the cadastre type's
                            // NrInscricaoImobiliariaFormatado.
                            sb.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-13}{5,-14}{6,-16}{7}"
                                          , item.AnoLancamento.ToString(), item.CodigoLancamento, item.Contribuinte?.NrMatriculaContribuinte.ToString(),
                                          item.Cadastro != null ? item.Cadastro.CodTipoCadastro.NrInscricaoImobiliariaFormatado(item.Cadastro.NrInscricaoImobiliaria) : string.Empty,
                                          item.CodigoTipoCredito.ToString(), item.CodigoTipoOperacao.ToString(), item.DataLancamento.ToString("dd/MM/yyyy"), item.ValorLancamento.ToString()
                                          );

                            sw.WriteLine(sb.ToString());
                            sb.Clear();
                        }
                    }
                    

                    sw.Close();
                    sw.Dispose();
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    StreamWriter sw = new StreamWriter(string.Format("{0}\\LancamentoCreditoTributarioFalhaEnvio_{1}.txt", nomeDiretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));
                    StringBuilder sb = new StringBuilder();
                    sb.Append("**********************   LANÇAMENTO DE CRÉDITO TRIBUTÁRIO COM FALHA PARA ENVIO TCE SC   *********************");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();

                    sb.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();

                    // Read failures are swallowed in
                    // ObterMensagemRetornoLancamentoCreditoTributario and give an empty list. Here
                    // that produces a file with only the title and bimester lines.
                    var listaMensagenRetornoLancamentoCreditoTributario = ObterMensagemRetornoLancamentoCreditoTributario(bimestre);
                    if (listaMensagenRetornoLancamentoCreditoTributario.Count > 0)
                    {
                        // These header widths match the padding below: 11, 10, 18, 17, 13 and 10
                        // characters, then the description unpadded.
                        sb.Append("ANO_LANC.  COD_LANC. NUM_MATRI_CONTRI  NUM_INSCRI_IMOB  COD_RET_TCE  NOSSO_NR  DESCRIÇÃO");
                        sw.WriteLine(sb.ToString());
                        sb.Clear();

                        foreach (var mensagemLancamentoCreditoTributario in listaMensagenRetornoLancamentoCreditoTributario)
                        {
                            // COD_RET_TCE is 0 for messages raised while building the lot, and the
                            // code taken from the reply for send failures.
                            sb.AppendFormat("{0,-11}{1,-10}{2,-18}{3,-17}{4,-13}{5,-10}{6}"
                                           , mensagemLancamentoCreditoTributario.AnoLancamento.ToString(), mensagemLancamentoCreditoTributario.CodigoLancamento.ToString(), mensagemLancamentoCreditoTributario.NrMatriculaContribuinte,
                                           mensagemLancamentoCreditoTributario.CodTipoCadastro.NrInscricaoImobiliariaFormatado(mensagemLancamentoCreditoTributario.NrInscricaoImobiliaria), mensagemLancamentoCreditoTributario.CodigoRetornoTCE.ToString(), mensagemLancamentoCreditoTributario.NossoNumero, mensagemLancamentoCreditoTributario.Descricao);

                            sw.WriteLine(sb.ToString());
                            sb.Clear();
                        }
                    }

                    sw.Close();
                    sw.Dispose();
                }
            }
            catch (Exception e)
            {
                throw new Exception("Não foi possível gerar o arquivo de retorno do lançamento de crédito tributário. Detalhes:" + e.Message);
            }
        }

        /// <summary>
        /// Searches only the list passed in, not the repository, and returns null for a null list.
        /// Every key field must match exactly, including DataMovimento down to its time part.
        /// </summary>
        public LancamentoCreditoTributario ObterLancamentoCreditoTributarioPeloChave(Bimestre bimestre, short codigoTipoCredito, short codigoTipoOperacao, DateTime dataMovimento, short tipoHistorico, short nrSequencia, long nossoNumero, IList<LancamentoCreditoTributario> listaLancamentoCreditosTributarios)
        {
            try
            {
                LancamentoCreditoTributario lancamentoCreditoTributario = null;

                if (listaLancamentoCreditosTributarios != null)
                {
                    // Only entries that are already Enviado are matched, so an entry that has
                    // not been sent yet returns null.
                    lancamentoCreditoTributario = listaLancamentoCreditosTributarios.Where(w => w.CodigoTipoCredito == codigoTipoCredito && w.CodigoTipoOperacao == codigoTipoOperacao &&
                    w.DataMovimento == dataMovimento && w.TipoHistorico == tipoHistorico && w.NrSequencia == nrSequencia && w.NossoNumero == nossoNumero && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();
                }

                return lancamentoCreditoTributario;
            }
            catch (Exception e)
            {
                throw new Exception("Não foi possível carregar tabela de lançamento de credito tributario.", e);
            }
        }

        /// <summary>
        /// Returns the stored messages for the bimester, or an empty list when the read throws. The
        /// error is dropped after the transaction is cancelled, so callers cannot tell a failure
        /// from an empty result.
        /// </summary>
        private IList<MensagemRetornoLancamentoCreditoTributario> ObterMensagemRetornoLancamentoCreditoTributario(Bimestre bimestre)
        {
            IList<MensagemRetornoLancamentoCreditoTributario> listaMensagenRetornoLancamentoCreditoTributario = new List<MensagemRetornoLancamentoCreditoTributario>();
            using (var repositorioMensagemRetornoLancamentoCreditoTributario = new MensagemRetornoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    listaMensagenRetornoLancamentoCreditoTributario = repositorioMensagemRetornoLancamentoCreditoTributario.ObterPorBimestre(bimestre);
                }
                catch (Exception)
                {
                    repositorioMensagemRetornoLancamentoCreditoTributario.CancelarTransacao();
                }
            }

            return listaMensagenRetornoLancamentoCreditoTributario;
        }

        /// <summary>
        /// Hands out codes per launch year. The first request for a year asks the repository for
        /// its next code and remembers it, and later requests add one to the remembered value
        /// without touching the repository. Example: if the repository returns 41 for 2023, three
        /// groups of 2023 get 41, 42 and 43, while a 2022 group triggers its own repository call.
        /// </summary>
        private long ObtemProximoCodigoLancamentoCreditoTributario(short ano)
        {
            if (controleSequencia.ContainsKey(ano))
            {
                // The chained assignment stores the incremented value and returns it in one step,
                // so the dictionary always holds the last code handed out.
                var proximaSequencia = controleSequencia[ano] = controleSequencia[ano] + 1;
                return proximaSequencia;
            }
            else
            {
                using (var lancamentoCreditoTributarioRepositorio = new LancamentoCreditoTributarioRepositorio())
                {
                    var proximaSequencia = controleSequencia[ano] = lancamentoCreditoTributarioRepositorio.ObtemProximoCodigoLancamento(ano);
                    return proximaSequencia;
                }
            }
        }

        /// <summary>
        /// Stores each message through a single repository. Nothing is caught here, so a failure
        /// propagates out of TransmitirLancamentoCreditoTributario and leaves the rest of that
        /// reply's messages unsaved.
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoLancamentoCreditoTributario> mensagensRetorno)
        {
            using (var mensagemRetornoLancamentoCreditoTributarioRepositorio = new MensagemRetornoLancamentoCreditoTributarioRepositorio())
            {
                foreach (var mensagem in mensagensRetorno)
                {
                    mensagemRetornoLancamentoCreditoTributarioRepositorio.AtualizarMensagemRetorno(mensagem);
                }
            }
        }

        /// <summary>
        /// Applies one transmitter reply to the lot. Each data item carries the ID sent for an
        /// entry under its Chave, and an object in its Valor whose mensagem and codigo properties
        /// are read by reflection. Items whose key matches no entry in the lot are ignored. Every
        /// matched entry is saved at once through AtualizarLancamento, whether it succeeded or
        /// failed, and only failures add a message to the returned list.
        /// </summary>
        private IEnumerable<MensagemRetornoLancamentoCreditoTributario> TratarRetorno(RetornoTCE retorno, LoteLancamentoCreditoTributario lote)
        {
            List<MensagemRetornoLancamentoCreditoTributario> mensagensRetorno = new List<MensagemRetornoLancamentoCreditoTributario>();

            // A status other than OK means the whole chunk failed. The reply's own Mensagem
            // becomes the inner exception, and no entry of the chunk changes state.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                // The synthetic reply that Transmitir builds when nothing is pending has no Dados,
                // so it yields an empty list.
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        var mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        var codigo = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();

                        // Keys are compared with the entry ID as a string, which is the Id that
                        // ConverterParaDadosEnvio puts into each send item.
                        var movimentoNaoTransmitido = lote.LancamentoCreditosTributarios.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                        if (movimentoNaoTransmitido != null)
                        {
                            // The previous message for this entry is removed before the outcome is
                            // checked, so a success leaves no earlier message behind. Removal
                            // failures are swallowed.
                            RemoverMensagemRetornoLancamentoCreditoTributario(lote.Ano, lote.Bimestre, movimentoNaoTransmitido.DataMovimento, movimentoNaoTransmitido.TipoHistorico, movimentoNaoTransmitido.NrSequencia, movimentoNaoTransmitido.NossoNumero);

                            // A reply whose code is LANCAMENTO_JA_CADASTRADO is treated as a
                            // success, so an entry the court already holds is marked Enviado
                            // and is not sent again.
                            if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigo == LANCAMENTO_JA_CADASTRADO)
                            {
                                movimentoNaoTransmitido.AlterarSituacaoEnvio(SituacaoEnvio.Enviado);

                            }
                            else
                            {
                                movimentoNaoTransmitido.AlterarSituacaoEnvio(SituacaoEnvio.Erro);
                                // The message records the lot's year and bimester, the entry's key
                                // and the reply code parsed as a number. A missing contributor or
                                // cadastre gives null and the default cadastre type.
                                mensagensRetorno.Add(new MensagemRetornoLancamentoCreditoTributario(lote.Ano, lote.Bimestre, movimentoNaoTransmitido.AnoLancamento,
                                                                                                    movimentoNaoTransmitido.CodigoLancamento, movimentoNaoTransmitido?.Contribuinte?.NrMatriculaContribuinte, (movimentoNaoTransmitido?.Cadastro?.CodTipoCadastro).GetValueOrDefault(),
                                                                                                    movimentoNaoTransmitido?.Cadastro?.NrInscricaoImobiliaria, movimentoNaoTransmitido.DataMovimento,
                                                                                                    movimentoNaoTransmitido.TipoHistorico, movimentoNaoTransmitido.NrSequencia,
                                                                                                    movimentoNaoTransmitido.NossoNumero, DateTime.Now, mensagem, long.Parse(codigo)));
                            }

                            AtualizarLancamento(movimentoNaoTransmitido);
                        }
                    }
                }
            }
            else
            {
                throw new Exception("Erro ao enviar arquivo de lançamento de crédito tributário.", new Exception(retorno.Mensagem));
            }

            return mensagensRetorno;
        }

        /// <summary>
        /// Loads the bimester's lot. When a DTO list is given, it merges the list in, or builds a
        /// new lot from it if none exists yet, and then saves the lot. With a null list it returns
        /// the stored lot, or null, from inside the using block before the save. Lookup and merge
        /// errors are wrapped, and the save runs with its own repository after this one is
        /// disposed.
        /// </summary>
        public LoteLancamentoCreditoTributario ObterLoteLancamentoCreditoTributario(Bimestre bimestre, IEnumerable<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributario)
        {
            LoteLancamentoCreditoTributario lote = new LoteLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);

            using (var repositorioLoteLancamentoCreditoTributario = new LoteLancamentoCreditoTributarioRepositorio())
            {
                try
                {

                    // The repository's full set is filtered by year and bimester here, and only
                    // the first match is used.
                    lote = repositorioLoteLancamentoCreditoTributario.ObterTodos().OfType<LoteLancamentoCreditoTributario>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();
                    if (lote != null)
                    {
                        var listaLancamentosCreditoTributario = lote.LancamentoCreditosTributarios;
                    }

                    if (listaLancamentoCreditoTributario == null)
                    {
                        return lote;
                    }

                    if (lote != null)
                    {
                        AdicionarLancamentoCreditoTributarioNaoTransmitidos(bimestre, lote, listaLancamentoCreditoTributario);
                    }
                    else
                    {
                        lote = CriarLote(bimestre, listaLancamentoCreditoTributario);
                    }
                }
                catch (Exception e)
                {
                    throw new Exception("Ocorreu falha ao buscar o lote de lançamento de crédito tributário.", e);
                }
            }

            SalvarAlterar(lote);

            return lote;
        }

        /// <summary>
        /// Collects the entries of every stored lot in the given bimester's year, whatever their
        /// send state. Lots are read from bimester 6 down to 1, so later bimesters come first in
        /// the result. Bimesters without a lot are skipped, and a year with none gives an empty
        /// list.
        /// </summary>
        public List<LancamentoCreditoTributario> ObterListaTodosLancamentoCreditoTributario(Bimestre bimestre)
        {
            List<LoteLancamentoCreditoTributario> listaLote = new List<LoteLancamentoCreditoTributario>();

            for (int bimestreIndex = 6; bimestreIndex >= 1; bimestreIndex--)
            {
                var lote = ObterTodosLoteLancamentoCreditoTributario(new Bimestre(bimestreIndex, bimestre.DataInicial.Year));
                if (lote != null)
                {
                    listaLote.Add(lote);
                }
            }

            List<LancamentoCreditoTributario> listaLancamentoCreditoTributario = new List<LancamentoCreditoTributario>();
            foreach (var lote in listaLote)
            {
                listaLancamentoCreditoTributario.AddRange(lote.LancamentoCreditosTributarios);
            }

            return listaLancamentoCreditoTributario;
        }

        /// <summary>
        /// Read-only counterpart of ObterLoteLancamentoCreditoTributario: it returns the stored lot
        /// for the bimester, or null, and never merges or saves.
        /// </summary>
        private LoteLancamentoCreditoTributario ObterTodosLoteLancamentoCreditoTributario(Bimestre bimestre)
        {
            LoteLancamentoCreditoTributario lote = new LoteLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);

            using (var repositorioLoteLancamentoCreditoTributario = new LoteLancamentoCreditoTributarioRepositorio())
            {
                try
                {

                    lote = repositorioLoteLancamentoCreditoTributario.ObterTodos()
                                        .Where(w => w.Bimestre == bimestre.Numero)
                                        .Where(w => w.Ano == bimestre.DataInicial.Year)
                                        .OfType<LoteLancamentoCreditoTributario>().FirstOrDefault();
                    if (lote != null)
                    {
                        var listaLancamentosCreditoTributario = lote.LancamentoCreditosTributarios;
                    }
                }
                catch (Exception e)
                {
                    throw new Exception("Ocorreu falha ao buscar o lote de lançamento de crédito tributário.", e);
                }
            }

            return lote;
        }

        /// <summary>
        /// Merges one slice of DTOs into an existing lot. Entries of the lot that are not in the
        /// slice are left as they are, and nothing is removed. A NegocioException for one DTO is
        /// stored as a return message with code 0 and the loop goes on to the next DTO. Any other
        /// exception aborts the whole merge and is wrapped.
        /// </summary>
        private void AdicionarLancamentoCreditoTributarioNaoTransmitidos(Bimestre bimestre, LoteLancamentoCreditoTributario lote, IEnumerable<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributario)
        {
            try
            {
                // Cadastres and contributors are loaded once per slice, not once per DTO.
                List<Cadastro> listaCadastro = new CadastroImobiliarioServico().ObterListaCadastroImobiliario(bimestre);
                List<Contribuinte> listaContribuinte = new ContribuinteServico().ObterListaContribuinte(bimestre);

                foreach (var lancamentoCreditoTributarioNaoProcessado in listaLancamentoCreditoTributario)
                {
                    var AnoLancamento = lancamentoCreditoTributarioNaoProcessado.AnoLancamento;
                    var CodigoLancamento = lancamentoCreditoTributarioNaoProcessado.CodigoLancamento;
                    var NrMatriculaContribuinte = lancamentoCreditoTributarioNaoProcessado.NumeroMatriculaContribuinte;
                    var NrInscricaoImobiliaria = lancamentoCreditoTributarioNaoProcessado.NumeroInscricaoImobiliaria;
                    var CodTipoCastro = lancamentoCreditoTributarioNaoProcessado.CodTipoCadastro;

                    try
                    {
                        // An entry already in the lot is matched by movement date, history type,
                        // sequence, NossoNumero, credit type and operation type. Entries already
                        // Enviado are skipped, so they keep their code and value.
                        var lancamentoCreditoTributario = lote.LancamentoCreditosTributarios.Where(c => c.DataMovimento == lancamentoCreditoTributarioNaoProcessado.DataMovimento && c.TipoHistorico == lancamentoCreditoTributarioNaoProcessado.TipoHistorico && c.NrSequencia == lancamentoCreditoTributarioNaoProcessado.NrSequencia && c.NossoNumero == lancamentoCreditoTributarioNaoProcessado.NossoNumero && c.CodigoTipoCredito == lancamentoCreditoTributarioNaoProcessado.CodigoTipoCredito && c.CodigoTipoOperacao == lancamentoCreditoTributarioNaoProcessado.CodigoTipoOperacao).FirstOrDefault();

                        if (lancamentoCreditoTributario != null)
                        {
                            if (lancamentoCreditoTributario.SituacaoEnvio == SituacaoEnvio.Enviado)
                            {
                                continue;
                            }
                        }

                        // Only records already sent as Enviado are linked. If there is no
                        // match, the entry keeps a null Cadastro or Contribuinte, and the send
                        // data then carries null for that field.
                        var cadastro = listaCadastro != null ? listaCadastro.Where(w => w.CodTipoCadastro == CodTipoCastro && w.NrInscricaoImobiliaria == NrInscricaoImobiliaria && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault() : null;
                        // The contributor is matched on the DTO's matricula converted to a string.
                        var contribuinte = listaContribuinte != null ? listaContribuinte.Where(w => w.NrMatriculaContribuinte == NrMatriculaContribuinte.ToString() && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault() : null;

                        var novoLancamentoCreditoTributario = PopularLancamentoCreditoTributario(lancamentoCreditoTributarioNaoProcessado, AnoLancamento, CodigoLancamento, cadastro, contribuinte);

                        if (lancamentoCreditoTributario == null)
                        {
                            lote.AdicionarLancamentoCreditoTributario(novoLancamentoCreditoTributario);
                        }
                        else
                        {
                            // The existing entry is taken out of the lot, updated and added back,
                            // and it is reset to NaoEnviado. It keeps its ID, which the reply
                            // matching at 338 relies on.
                            lote.RemoverLancamentoCreditoTributario(lancamentoCreditoTributario);
                            // CodigoLancamento is replaced by the code Agrupamento drew in this
                            // run, so an entry that is resent after an error or is still unsent
                            // can carry a different code from its last attempt.
                            lancamentoCreditoTributario.AnoLancamento = novoLancamentoCreditoTributario.AnoLancamento;
                            lancamentoCreditoTributario.AnoMesCompetencia = novoLancamentoCreditoTributario.AnoMesCompetencia;
                            lancamentoCreditoTributario.Cadastro = novoLancamentoCreditoTributario.Cadastro;
                            lancamentoCreditoTributario.CodigoLancamento = novoLancamentoCreditoTributario.CodigoLancamento;
                            lancamentoCreditoTributario.CodigoTipoCredito = novoLancamentoCreditoTributario.CodigoTipoCredito;
                            lancamentoCreditoTributario.CodigoTipoOperacao = novoLancamentoCreditoTributario.CodigoTipoOperacao;
                            lancamentoCreditoTributario.Contribuinte = novoLancamentoCreditoTributario.Contribuinte;
                            lancamentoCreditoTributario.DataLancamento = novoLancamentoCreditoTributario.DataLancamento;
                            lancamentoCreditoTributario.ValorLancamento = novoLancamentoCreditoTributario.ValorLancamento;
                            lancamentoCreditoTributario.AlterarSituacaoEnvio(SituacaoEnvio.NaoEnviado);

                            lote.AdicionarLancamentoCreditoTributario(lancamentoCreditoTributario);
                        }

                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoLancamentoCreditoTributario(bimestre, AnoLancamento, CodigoLancamento, CodTipoCastro, NrMatriculaContribuinte?.ToString(), NrInscricaoImobiliaria, lancamentoCreditoTributarioNaoProcessado.DataMovimento, lancamentoCreditoTributarioNaoProcessado.TipoHistorico, lancamentoCreditoTributarioNaoProcessado.NrSequencia, lancamentoCreditoTributarioNaoProcessado.NossoNumero, ne);
                    }
                }
            }
            catch (Exception e)
            {
                throw new Exception("Ocorreu uma falha ao adicionar lançamento de crédito não transmitidos no lote.", e);
            }
        }

        /// <summary>
        /// Builds a domain entry from a DTO plus the linked cadastre and contributor, either of
        /// which may be null. Both callers catch a NegocioException raised while building or adding
        /// the entry and turn it into a stored return message.
        /// </summary>
        private LancamentoCreditoTributario PopularLancamentoCreditoTributario(LancamentoCreditoTributarioDTO lancamentoCreditoTributarioNaoProcessado, short anoLancamento, long codigoLancamento, Cadastro cadastro, Contribuinte contribuinte)
        {
            return new LancamentoCreditoTributario(anoLancamento,
                                                                    codigoLancamento,
                                                                    lancamentoCreditoTributarioNaoProcessado.CodigoTipoCredito,
                                                                    lancamentoCreditoTributarioNaoProcessado.CodigoTipoOperacao,
                                                                    lancamentoCreditoTributarioNaoProcessado.DataLancamento,
                                                                    lancamentoCreditoTributarioNaoProcessado.AnoMesCompetencia,
                                                                    lancamentoCreditoTributarioNaoProcessado.ValorLancamento,
                                                                    lancamentoCreditoTributarioNaoProcessado.DataMovimento,
                                                                    lancamentoCreditoTributarioNaoProcessado.TipoHistorico,
                                                                    lancamentoCreditoTributarioNaoProcessado.NrSequencia,
                                                                    lancamentoCreditoTributarioNaoProcessado.NossoNumero,
                                                                    cadastro,
                                                                    contribuinte);
        }

        /// <summary>
        /// Reads all lots from the repository, takes the first one for the bimester and searches
        /// its entries. A repository failure is wrapped.
        /// </summary>
        public LancamentoCreditoTributario ObterLancamentoCreditoTributarioPeloAnoCodigoLancamento(Bimestre bimestre, short anoLancamento, long codigoLancamento)
        {
            LancamentoCreditoTributario lancamentoCreditoTributario = null;

            using (var repositorioLoteLancamentoCreditoTributario = new LoteLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    // Returns null when the bimester has no lot or when no Enviado entry has
                    // that year and code.
                    lancamentoCreditoTributario = repositorioLoteLancamentoCreditoTributario.ObterTodos().OfType<LoteLancamentoCreditoTributario>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault()?.LancamentoCreditosTributarios.Where(w => w.AnoLancamento == anoLancamento && w.CodigoLancamento == codigoLancamento && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();
                }
                catch (Exception e)
                {
                    throw new Exception("Não foi possível carregar tabela de lote lançamento crédito tributário.", e);
                }
            }

            return lancamentoCreditoTributario;
        }

        /// <summary>
        /// Inserts or updates the lot through one repository. On failure the transaction is
        /// cancelled and the error is wrapped and rethrown, unlike the message helpers, which
        /// swallow failures.
        /// </summary>
        private void SalvarAlterar(LoteLancamentoCreditoTributario lote)
        {
            using (var repositorioLoteLancamentoCreditoTributario = new LoteLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    repositorioLoteLancamentoCreditoTributario.AtualizarOuSalvar(lote);
                }
                catch (Exception e)
                {
                    repositorioLoteLancamentoCreditoTributario.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote de lançamento crédito tributário.", e);
                }
            }
        }

        /// <summary>
        /// Saves one entry right after its reply item is handled, each with its own repository.
        /// Entries of a chunk are therefore persisted one by one, and a failure stops TratarRetorno
        /// with the earlier entries already saved.
        /// </summary>
        private void AtualizarLancamento(LancamentoCreditoTributario lancamento)
        {
            using (var repositorioLancamentoCreditoTributario = new LancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    repositorioLancamentoCreditoTributario.Atualizar(lancamento);
                }
                catch (Exception e)
                {
                    repositorioLancamentoCreditoTributario.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote de lançamento crédito tributário.", e);
                }
            }
        }

        /// <summary>
        /// Builds a new lot for a bimester that has none, with every DTO becoming a new entry. A
        /// DTO that raises NegocioException is stored as a return message and left out of the lot,
        /// so it is never sent and shows up only in the error report. The lot is returned unsaved,
        /// and ObterLoteLancamentoCreditoTributario saves it.
        /// </summary>
        private LoteLancamentoCreditoTributario CriarLote(Bimestre bimestre, IEnumerable<LancamentoCreditoTributarioDTO> listaLancamentoCreditoTributario)
        {
            try
            {
                LoteLancamentoCreditoTributario lote = new LoteLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);
                List<Cadastro> listaCadastro = new CadastroImobiliarioServico().ObterListaCadastroImobiliario(bimestre);
                List<Contribuinte> listaContribuinte = new ContribuinteServico().ObterListaContribuinte(bimestre);

                foreach (var lancamentoCreditoTributarioNaoProcessado in listaLancamentoCreditoTributario)
                {
                    var AnoLancamento = lancamentoCreditoTributarioNaoProcessado.AnoLancamento;
                    var CodigoLancamento = lancamentoCreditoTributarioNaoProcessado.CodigoLancamento;
                    var NrInscricaoImobiliaria = lancamentoCreditoTributarioNaoProcessado.NumeroInscricaoImobiliaria;
                    var NrMatriCula = lancamentoCreditoTributarioNaoProcessado.NumeroMatriculaContribuinte;
                    var CodTipoCastro = lancamentoCreditoTributarioNaoProcessado.CodTipoCadastro;

                    try
                    {
                        var cadastro = listaCadastro != null ? listaCadastro.Where(w => w.CodTipoCadastro == CodTipoCastro && w.NrInscricaoImobiliaria == NrInscricaoImobiliaria && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault() : null;
                        var contribuinte = listaContribuinte != null ? listaContribuinte.Where(w => w.NrMatriculaContribuinte == NrMatriCula.ToString() && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault() : null;

                        var lancamentoCreditoTributario = PopularLancamentoCreditoTributario(lancamentoCreditoTributarioNaoProcessado, AnoLancamento, CodigoLancamento, cadastro, contribuinte);

                        lote.AdicionarLancamentoCreditoTributario(lancamentoCreditoTributario);
                    }
                    catch (NegocioException ne)
                    {
                        RegistrarMensagemRetornoLancamentoCreditoTributario(bimestre, AnoLancamento, CodigoLancamento, CodTipoCastro, NrMatriCula?.ToString(), NrInscricaoImobiliaria, lancamentoCreditoTributarioNaoProcessado.DataMovimento, lancamentoCreditoTributarioNaoProcessado.TipoHistorico, lancamentoCreditoTributarioNaoProcessado.NrSequencia, lancamentoCreditoTributarioNaoProcessado.NossoNumero, ne);
                    }
                }

                return lote;
            }
            catch (Exception e)
            {
                throw new Exception("Não foi possível criar novo lote do lançamento de crédito tributário.", e);
            }
        }

        /// <summary>
        /// Stores one message with the year and bimester taken from the bimester argument, the
        /// entry key and the exception text. codigoRetornoTCE defaults to 0, which is what both
        /// lot-building callers use. Failures are swallowed after the transaction is cancelled, so
        /// a message can be lost without notice.
        /// </summary>
        private void RegistrarMensagemRetornoLancamentoCreditoTributario(Bimestre bimestre, short anoLancamento, long codigoLancamento, short codTipoCadastro, string nrMatriculaContribuinte, string nrInscricaoImobiliaria, DateTime dataMovimento, short tipoHistorico, short nrSequencia, long nossoNumero, NegocioException ne, long codigoRetornoTCE = 0)
        {
            using (var repositorioMensagemRetorno = new MensagemRetornoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    MensagemRetornoLancamentoCreditoTributario mensagemRetornoLancamentoCreditoTributario = new MensagemRetornoLancamentoCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero,
                                                        anoLancamento,
                                                        codigoLancamento,
                                                        nrMatriculaContribuinte,
                                                        codTipoCadastro,
                                                        nrInscricaoImobiliaria,
                                                        dataMovimento,
                                                        tipoHistorico,
                                                        nrSequencia,
                                                        nossoNumero,
                                                        DateTime.Now,
                                                        ne.Message,
                                                        codigoRetornoTCE);

                    repositorioMensagemRetorno.AtualizarMensagemRetorno(mensagemRetornoLancamentoCreditoTributario);
                }
                catch (Exception)
                {
                    repositorioMensagemRetorno.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Raw entries between the bimester's DataInicial and DataFinal, as selected by the DAO.
        /// </summary>
        private IEnumerable<LancamentoCreditoTributarioARDTO> ObterListaLancamentoCreditoTributario(Bimestre bimestre)
        {
            return lancamentoCreditoTributarioDAO.ObterLancamentoCreditoTributario(bimestre.DataInicial, bimestre.DataFinal);
        }

        /// <summary>
        /// Sends every entry of the lot that is not yet Enviado, not only the ones from this run's
        /// slice, in chunks of qtdLoteEmEscala. Example: 1,203 pending entries with qtdLoteEmEscala
        /// 100 give 13 calls, the last one with 3 entries. Each call returns one reply, and replies
        /// are kept in sending order.
        /// </summary>
        private IList<RetornoTCE> Transmitir(LoteLancamentoCreditoTributario lote, int qtdLoteEmEscala)
        {
            var listDadosEnvioLancamentoCredito = ConverterParaDadosEnvio(lote.LancamentoCreditosTributarios);

            // ConverterParaDadosEnvio returns null when nothing is pending. That case yields one
            // OK reply without data, which TratarRetorno turns into no changes.
            if (listDadosEnvioLancamentoCredito == null || listDadosEnvioLancamentoCredito.Count() == 0)
            {
                return new List<RetornoTCE>()
                {
                    new RetornoTCE
                    {
                         Mensagem = "Não foram encontrados lançamentos de créditos tributários para envio.",
                         Status = "OK"
                    }
                };
            }

            IList<RetornoTCE> retornos = new List<RetornoTCE>();
            // Here qtdLoteEmEscala counts entries per call, while the merge slices are fifty times
            // that size.
            for (int i = 0; i < listDadosEnvioLancamentoCredito.Count(); i += qtdLoteEmEscala)
            {
                RetornoTCE retornoMovimento = new RetornoTCE();
                var listDadosEnvioLancamentoCreditoEmEscala = listDadosEnvioLancamentoCredito.Skip(i).Take(qtdLoteEmEscala);
                retornoMovimento = transmissor.Transmitir(lote.Ano, lote.Bimestre, listDadosEnvioLancamentoCreditoEmEscala);
                retornos.Add(retornoMovimento);
            }

            return retornos;
        }

        /// <summary>
        /// Maps pending entries to send items. It returns null, not an empty list, when none are
        /// pending; the list is created only when at least one exists, so the loop never adds to a
        /// null list.
        /// </summary>
        private IEnumerable<LancamentoCreditoTributarioDadosEnvio> ConverterParaDadosEnvio(IEnumerable<LancamentoCreditoTributario> listaLancamentosCreditosTributarios)
        {
            List<LancamentoCreditoTributarioDadosEnvio> listaLancamentosCreditoTributario = null;
            // Only entries not yet Enviado are sent, which includes entries that failed
            // earlier.
            listaLancamentosCreditosTributarios = listaLancamentosCreditosTributarios.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);

            if (listaLancamentosCreditosTributarios != null && listaLancamentosCreditosTributarios.Count() > 0)
            {
                listaLancamentosCreditoTributario = new List<LancamentoCreditoTributarioDadosEnvio>();
            }

            foreach (var lancamento in listaLancamentosCreditosTributarios)
            {
                // Id carries the entry ID that the reply echoes back as the item key. The
                // inscription is sent formatted and the matricula as stored on the linked
                // contributor. Without a link both are sent as null, and CodigoLancamento is sent
                // as text.
                listaLancamentosCreditoTributario.Add(new LancamentoCreditoTributarioDadosEnvio
                {
                    Id = lancamento.ID,
                    AnoLancamento = lancamento.AnoLancamento,
                    CodigoLancamento = lancamento.CodigoLancamento.ToString(),
                    CodigoTipoCredito = lancamento.CodigoTipoCredito,
                    CodigoTipoOperacao = lancamento.CodigoTipoOperacao,
                    DataLancamento = lancamento.DataLancamento,
                    AnoMesCompetencia = lancamento.AnoMesCompetencia,
                    NumeroInscricaoImobiliaria = lancamento.Cadastro != null ? lancamento.Cadastro.CodTipoCadastro.NrInscricaoImobiliariaFormatado(lancamento.Cadastro.NrInscricaoImobiliaria) : null,
                    NumeroMatriculaContribuinte = lancamento.Contribuinte != null ? lancamento.Contribuinte.NrMatriculaContribuinte : null,
                    ValorLancamento = lancamento.ValorLancamento
                });
            }

            return listaLancamentosCreditoTributario;
        }

        /// <summary>
        /// Deletes the stored message for one entry key within a lot's year and bimester. Failures
        /// are swallowed after the transaction is cancelled.
        /// </summary>
        private void RemoverMensagemRetornoLancamentoCreditoTributario(short ano, short bimestre, DateTime dataMovimento, short tipoHistorico, short nrSequencia, long nossoNumero)
        {
            using (var repositorioMensagemRetorno = new MensagemRetornoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    repositorioMensagemRetorno.RemoverMensagemRetornoLancamentoCreditoTributario(ano, bimestre, dataMovimento, tipoHistorico, nrSequencia, nossoNumero);
                }
                catch (Exception)
                {
                    repositorioMensagemRetorno.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Clears every stored message of the bimester at the start of a run. A failure is
        /// swallowed, so old messages can survive into the new error report.
        /// </summary>
        private void LimparMensagemRetornoLancamentoCreditoTributario(Bimestre bimestre)
        {
            using (var repositorioMensagemRetorno = new MensagemRetornoLancamentoCreditoTributarioRepositorio())
            {
                try
                {
                    repositorioMensagemRetorno.LimparMensagemLancamentoCreditoTributario(bimestre);
                }
                catch (Exception)
                {
                    repositorioMensagemRetorno.CancelarTransacao();
                }
            }
        }


        /// <summary>
        /// Builds the competence as a yyyyMM integer, chosen by credit type.
        /// ManadosDebitoDividaAtiva uses the debt year and month 01, so 2019 gives 201901.
        /// AcordosDivida uses the debt year and the installment number brought into 1..12, so 2020
        /// with installment 7 gives 202007. ManadosLiquidacao uses the accounting year and month,
        /// so year 2023 and month 5 give 202305. Any other type combines the debt year with the
        /// accounting month, so debt year 2021 and accounting month 3 give 202103.
        /// </summary>
        private int ObterAnoMesCompetencia(short tipoCredito, LancamentoCreditoTributarioARDTO creditoAR)
        {
            switch (tipoCredito)
            {
                case (short)Dominio.TipoCredito.ManadosDebitoDividaAtiva:
                    return Convert.ToInt32(string.Format("{0:0000}01", creditoAR.AnoDebito));
                case (short)Dominio.TipoCredito.AcordosDivida:
                    return Convert.ToInt32(string.Format("{0:0000}{1:00}", creditoAR.AnoDebito, VerificaNumeroParcela(creditoAR.NumeroParcela)));
                case (short)Dominio.TipoCredito.ManadosLiquidacao:
                    return Convert.ToInt32(string.Format("{0:0000}{1:00}", creditoAR.DataContabil.Year, creditoAR.DataContabil.Month));
                default:
                    return Convert.ToInt32(string.Format("{0:0000}{1:00}", creditoAR.AnoDebito, creditoAR.DataContabil.Month));
            }
        }

        /// <summary>
        /// Always returns a month from 1 to 12. Installments 1 to 12 pass unchanged. Otherwise the
        /// last two digits of the number padded to three digits are tried, and anything still out
        /// of range becomes 12. Examples: 15 stays 15, which is out of range, so 12; 110 gives 10;
        /// 0 gives 00, so 12.
        /// </summary>
        private short VerificaNumeroParcela(short numeroParcela)
        {
            if (numeroParcela >= 1 && numeroParcela <= 12)
            {
                return numeroParcela;
            }

            // Padding to three digits first means a two-digit number keeps both of its digits: 15
            // becomes 015, whose last two digits are 15.
            numeroParcela = Convert.ToInt16(Microsoft.VisualBasic.Strings.Right(numeroParcela.ToString("000"), 2));
            if (numeroParcela >= 1 && numeroParcela <= 12)
            {
                return numeroParcela;
            }

            return 12;
        }
    }
}
