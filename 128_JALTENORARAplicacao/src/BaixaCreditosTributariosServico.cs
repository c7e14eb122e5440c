/*
 * Sends the baixa rows of a bimester to the TCE web service and writes text reports of the
 * outcome. TransmitirBaixaCreditosTributarios drives the flow. It clears the period's stored
 * return messages, reads raw rows through the DAO, maps and groups them into DTOs and spreads each
 * NossoNumeroCU discount over its rows. It then merges the rows into the period's persisted lot,
 * and a row whose lançamento cannot be found becomes a stored message instead. The lot's rows not
 * yet Enviado go out in slices through the transmissor built in the constructor, and each response
 * marks rows Enviado or Erro, with the lot and messages saved after every response.
 * CriarArquivoRetorno reads the same lot and messages back to write a success or failure report.
 */
using System;
using System.Collections.Generic;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using System.Linq;
using JALTENOR.AR.Transmissao;
using JALTENOR.AR.DAL;
using System.IO;
using System.Text;
using System.Data;
using JALTENOR.AR.Aplicacao.Utilidades;

namespace JALTENOR.AR.Aplicacao
{
    public class BaixaCreditosTributariosServico
    {
        /// <summary>
        /// System parameters loaded once in the constructor. Only the entries keyed Usuario, Senha
        /// and UGMunicipio are read, to build the transmissor.
        /// </summary>
        private IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Client that performs each web-service call. It is built once per instance and reused for
        /// every slice sent by Transmitir.
        /// </summary>
        private BaixaCreditosTributariosTransmissor transmissor;
        /// <summary>
        /// Source of the raw baixa rows for a bimester's date range, used by
        /// ObterBaixaCreditosTributariosAR.
        /// </summary>
        private BaixaCreditoTributarioDAO baixaCreditoTributarioDAO;
        /// <summary>
        /// Return code that TratarRetorno treats like an OK message: a row answered with it is
        /// marked Enviado and gets no error message.
        /// </summary>
        private const string BAIXA_JA_CADASTRADO = "2020058";

        #region Constructors

        /// <summary>
        /// Construtor da classe Baixa de crédito tributário.
        /// </summary>
        public BaixaCreditosTributariosServico()
        {
            // On a new instance both fields are still null, so the DAO and, below, the transmissor
            // are always created here.
            if(baixaCreditoTributarioDAO == null)
                baixaCreditoTributarioDAO = new BaixaCreditoTributarioDAO();

            // Parameter ids passed to CarregarParametros. The Usuario, Senha and UGMunicipio keys
            // read below must be among the entries these ids return.
            List<short> idParametros = new List<short>()
                {
                    (short) NomeParametroSistema.HOST_SERVICO_ENVIO_DADOS_TCE,
                    (short) NomeParametroSistema.UsuarioSistemaIA
                };

            parametros = new ParametroSistemaIA().CarregarParametros(idParametros);

            if (transmissor == null)
            {
                // Each of the three keys must exist in the loaded parameters, matched ignoring
                // case. If one is missing, FirstOrDefault returns null and reading Valor throws
                // NullReferenceException, so the service cannot be constructed.
                string usuario = parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string senha = parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                string urlServicoWeb = parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                Criptografia criptografia = new Criptografia("");
                // The stored password is decrypted before it reaches the transmissor, and the
                // UGMunicipio value is passed as the service address.
                transmissor = new BaixaCreditosTributariosTransmissor(urlServicoWeb, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Runs one full transmission for the bimester and returns the raw responses, one per
        /// slice. The steps must stay in this order: messages are cleared before new ones are
        /// written, and rows are converted and their discounts distributed before the lot is built
        /// from them. An exception from TratarRetorno stops the loop, and the slices already
        /// handled stay saved.
        /// </summary>
        public IList<RetornoTCE> TransmitirBaixaCreditosTributarios(Bimestre bimestre, int qtdLoteEmEscala)
        {
            // qtd never changes, so ag below is always 1.
            int qtd = 1;

            // A failure while clearing is swallowed inside
            // LimparMensagemRetornoBaixaCreditosTributarios, so the run carries on.
            LimparMensagemRetornoBaixaCreditosTributarios(bimestre);
            IEnumerable<BaixaCreditoTributarioARDTO> iEnumerableBaixaCreditoTributarioARDTO = ObterBaixaCreditosTributariosAR(bimestre);
            // Rows are filtered and grouped here, and every group draws a new
            // CodigoSequencialBaixa from the repository.
            IList<BaixaCreditoTributarioDTO> baixaCreditoTributarioDTO = ConverterParaDadosIA(iEnumerableBaixaCreditoTributarioARDTO);

            // Running total of the rounded shares of the current NossoNumeroCU group. It is reset
            // to 0 after each group's last row is adjusted.
            decimal somaValorCU = 0;

            // Yields one representative row per distinct positive NossoNumeroCU, in first-seen
            // order, and only its key is used. Rows with NossoNumeroCU 0 are never visited and
            // keep their ValorOperacaoBaixa as grouped.
            foreach (var grupo in baixaCreditoTributarioDTO.Where(w => w.NossoNumeroCU > 0).GroupBy(x => x.NossoNumeroCU).Select(x => x.First()))
            {
                BaixaCreditoTributarioDTO ultimaParcela = null;

                // Walks every row sharing this NossoNumeroCU in list order. The rows are changed
                // in place, so the list later passed to ObterLoteBaixaCreditosTributarios carries
                // the new values.
                foreach (var item in baixaCreditoTributarioDTO.Where(w => w.NossoNumeroCU == grupo.NossoNumeroCU))
                {
                    var valorBaixa = item.ValorOperacaoBaixa;

                    var ag = (decimal)qtd;

                    // Part of the CU operation value that is discount. A ValorOperacaoCU of 0
                    // makes this decimal division throw DivideByZeroException.
                    var vaga = item.ValorDescontoCU / item.ValorOperacaoCU;

                    decimal? y = ag - vaga;

                    decimal? x = valorBaixa * y;

                    // Since ag is 1, this reduces to ValorOperacaoBaixa times ValorDescontoCU /
                    // ValorOperacaoCU, rounded to cents. Example: baixa 100, discount 30 and CU
                    // value 300 give vaga 0.1, y 0.9, x 90 and a result of 100 - 90 = 10.00.
                    // Math.Round uses banker's rounding here, so 0.125 becomes 0.12.
                    decimal valorDescontoProporcinal = Math.Round(item.ValorOperacaoBaixa - (decimal)x, 2);

                    // The row's ValorOperacaoBaixa is replaced by its discount share, and the
                    // original amount is no longer kept on the DTO.
                    item.ValorOperacaoBaixa = valorDescontoProporcinal;

                    somaValorCU += valorDescontoProporcinal;

                    // After the loop this is the group's last row in list order, and it absorbs
                    // the adjustment below.
                    ultimaParcela = item;
                }

                decimal diferenca = 0;
                if (ultimaParcela != null)
                {
                    // The difference between the group's summed shares and the last row's
                    // ValorDescontoCU is added to that last row. Example: rows of 100 and 200 with
                    // discount 30 and CU value 300 give shares 10.00 and 20.00. Against a
                    // ValorDescontoCU of 30 the difference is 0 and nothing changes, while shares
                    // summing to 30.01 would add 0.01.
                    diferenca = somaValorCU - (decimal)ultimaParcela.ValorDescontoCU;
                    ultimaParcela.ValorOperacaoBaixa += diferenca;
                    somaValorCU = 0;
                }
            }

            // Finds the stored lot for the bimester and merges these rows into it, or creates one,
            // and saves it before returning. Rows whose lançamento cannot be found are left out
            // and recorded as messages.
            LoteBaixaCreditoTributario loteBaixaCreditoTributario = ObterLoteBaixaCreditosTributarios(bimestre, baixaCreditoTributarioDTO);

            // Only rows not yet Enviado are sent. With nothing to send, a single synthetic OK
            // response comes back.
            IList<RetornoTCE> retornoTCEs = Transmitir(loteBaixaCreditoTributario, qtdLoteEmEscala);

            foreach (RetornoTCE retorno in retornoTCEs)
            {
                // Updates row statuses on the lot in place and returns the messages for rejected
                // rows. It throws when a response status is not OK.
                IEnumerable<MensagemRetornoBaixaCreditoTributario> listaMensagemRetorno = TratarRetorno(retorno, ref loteBaixaCreditoTributario);

                // The lot and messages are saved after each response, so the statuses of slices
                // already processed persist even if a later response throws.
                this.SalvarAlterar(loteBaixaCreditoTributario);
                this.SalvarAlterar(listaMensagemRetorno);
            }

            // Responses are returned as received, including the synthetic one when nothing was
            // sent.
            return retornoTCEs;
        }

        /// <summary>
        /// Writes a text report for the period. Enviado lists the rows that were sent, and
        /// Erro lists the stored rejection messages. Other statuses write nothing. Any
        /// failure is rethrown with only the inner message kept.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                // Creates the base folder and then a per-bimester subfolder, so the report can be
                // written on a first run.
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);

                // The subfolder name is the start year followed by the bimester number padded to
                // two digits, so bimester 3 ends in 03. Backslashes are used as separators.
                string diretorioBimestre = string.Format("{0}\\{1}{2}",
                                                        diretorioGeracaoArquivoRetornoTCE,
                                                        bimestre.DataInicial.Year,
                                                        bimestre.Numero.ToString("D2"));

                if (!Directory.Exists(diretorioBimestre))
                    Directory.CreateDirectory(diretorioBimestre);

                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The current time goes into the file name, so each run writes its own report
                    // file.
                    StreamWriter sw = new StreamWriter(string.Format("{0}\\BaixaCreditoTributarioSucesso_{1}.txt",
                                                                        diretorioBimestre,
                                                                        DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));


                    StringBuilder sb = new StringBuilder();

                    sb.Append("**********************   BAIXA CREDITO TRIBUTARIO ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    // Blank spacer lines separate the title, the period and the table header.
                    sw.WriteLine("  ");
                    sb.Clear();
                    // The period is printed as number/year, for example 3 followed by a slash and
                    // the start year.
                    sb.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();
                    sb.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   TP_BAIXA   INDI_EST.   DT_BAIXA     VL_BAIXA");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    // Passing null only reads the existing lot, with no merge. When no lot is
                    // returned, the ?. chain gives null and no data rows are written. Rows are
                    // filtered by the requested status, here Enviado.
                    IEnumerable<BaixaCreditoTributario> listaBaixaCreditoTributario = ObterLoteBaixaCreditosTributarios(bimestre, null)?.Baixas.Where(w => w.SituacaoEnvio == situacaoEnvio);
                    if (listaBaixaCreditoTributario != null)
                        foreach (BaixaCreditoTributario baixaCreditoTributario in listaBaixaCreditoTributario)
                        {
                            // Column widths 11, 12, 23, 22, 11, 12 and 13 match the header labels
                            // with their trailing spaces; for example ANO_LANC. plus two spaces is
                            // 11 characters, so values line up under their labels. The last column
                            // is not padded. Matrícula and inscrição use ?., so a missing
                            // contribuinte or cadastro gives an empty column.
                            sb.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-11}{5,-12}{6,-13}{7}",
                                baixaCreditoTributario.LancamentoCreditoTributario.AnoLancamento.ToString(),
                                baixaCreditoTributario.LancamentoCreditoTributario.CodigoLancamento,
                                baixaCreditoTributario.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte.ToString(),
                                baixaCreditoTributario.LancamentoCreditoTributario?.Cadastro == null ? string.Empty : StringExtension.NrInscricaoImobiliariaFormatado(baixaCreditoTributario.LancamentoCreditoTributario.Cadastro.CodTipoCadastro, baixaCreditoTributario.LancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria),
                                baixaCreditoTributario.TipoBaixa.ToString(),
                                baixaCreditoTributario.IndicativoEstornoBaixa.ToString(),
                                baixaCreditoTributario.DataBaixa.ToString("dd/MM/yyyy"),
                                baixaCreditoTributario.ValorOperacaoBaixa.ToString());

                            sw.WriteLine(sb.ToString());
                            sb.Clear();
                        }

                    // Closing flushes the buffered text to disk, and the file is only complete
                    // after this.
                    sw.Close();
                    sw.Dispose();
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    // Failure report, built from the stored return messages rather than from the
                    // lot.
                    StreamWriter sw = new StreamWriter(string.Format("{0}\\BaixaCreditoTributarioFalhaEnvio_{1}.txt",
                                                                        diretorioBimestre,
                                                                        DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));


                    StringBuilder sb = new StringBuilder();

                    sb.Append("**********************   BAIXA CREDITO TRIBUTARIO COM FALHA PARA ENVIO TCE SC   *********************");
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();
                    sb.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();
                    // The legend explains the abbreviations in the text produced by
                    // EhValidoLancamentoCreditoTributario, which appears in the DESCRIÇÃO column.
                    sb.AppendLine("**  LEGENDA");
                    sb.AppendLine("NN: Nosso Número");
                    sb.AppendLine("NS: Número de Sequencia");
                    sb.AppendLine("DTM: Data de Movimento");
                    sb.AppendLine("TPH: Tipo Histórico");
                    // AppendLine ends the block with a newline and WriteLine adds another, so a
                    // blank line follows the legend.
                    sw.WriteLine(sb.ToString());
                    sb.Clear();

                    sw.WriteLine("  ");
                    sb.Clear();
                    // Holds every message stored for the bimester, from a failed lançamento lookup
                    // or a service rejection alike. An empty list comes back if the read fails.
                    IList<MensagemRetornoBaixaCreditoTributario> retorno = ObterMensagemRetornoBaixaCreditoTributario(bimestre);

                    // With no messages the table header is skipped, and the file holds only the
                    // title, the period and the legend.
                    if (retorno.Count > 0)
                    {
                        sb.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   COD_RETORNO_TCE   DESCRIÇÃO");
                        sw.WriteLine(sb.ToString());
                        sb.Clear();

                        foreach (var item in retorno)
                        {
                            // Widths 11, 12, 23, 22 and 18 match this table's header labels. A
                            // null NrInscricaoImobiliaria gives an empty column.
                            sb.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-18}{5}",
                                                        item.AnoLancamento.ToString(),
                                                        item.CodigoLancamento.ToString(),
                                                        item.NrMatriculaContribuinte,
                                                        item.NrInscricaoImobiliaria != null ? StringExtension.NrInscricaoImobiliariaFormatado(item.CodTipoCadastro, item.NrInscricaoImobiliaria) : string.Empty,
                                                        item.CodigoRetornoTCE.ToString(),
                                                        item.Descricao);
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
        /// Reads the messages stored for the bimester. Any exception cancels the repository's
        /// transaction and is swallowed, so callers get the empty list created above instead of an
        /// error.
        /// </summary>
        private IList<MensagemRetornoBaixaCreditoTributario> ObterMensagemRetornoBaixaCreditoTributario(Bimestre bimestre)
        {
            IList<MensagemRetornoBaixaCreditoTributario> retorno = new List<MensagemRetornoBaixaCreditoTributario>();

            using (var repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    retorno = repositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
            return retorno;
        }

        /// <summary>
        /// Maps each raw row to a DTO, then filters and groups the result. It keeps the Lanc*
        /// fields, later used to find the lançamento, and the CU fields, used to spread discounts.
        /// </summary>
        private IList<BaixaCreditoTributarioDTO> ConverterParaDadosIA(IEnumerable<BaixaCreditoTributarioARDTO> listaBaixaCreditosTributariosAR)
        {
            IList<BaixaCreditoTributarioDTO> listaBaixaCreditoTributarioDTO = new List<BaixaCreditoTributarioDTO>();
            foreach (var baixaCreditosTributariosAR in listaBaixaCreditosTributariosAR)
            {
                BaixaCreditoTributarioDTO baixaCreditoTributarioDTO = new BaixaCreditoTributarioDTO();
                // The credit type is derived from TipoCadastro, Tributo and NaturezaReceita
                // together and becomes part of the lançamento lookup key.
                baixaCreditoTributarioDTO.LancCodigoTipoCredito = (short)TipoCredito.ObterTipoCredito(baixaCreditosTributariosAR.TipoCadastro, baixaCreditosTributariosAR.Tributo, baixaCreditosTributariosAR.NaturezaReceita);
                baixaCreditoTributarioDTO.LancNossoNumero = (long)baixaCreditosTributariosAR.NossoNumero;
                baixaCreditoTributarioDTO.LancTipoHistorico = baixaCreditosTributariosAR.TipoHistoricoHistoricoLancamento;
                baixaCreditoTributarioDTO.LancDataMovimento = baixaCreditosTributariosAR.DataMovimentoHistoricoLancamento;
                baixaCreditoTributarioDTO.LancNrSequencia = baixaCreditosTributariosAR.NumeroSequenciaHistoricoLancamento;

                // A REVISAO operation is looked up as LANCAMENTO. Any other operation is
                // LANCAMENTO when its parcel is NORMAL and CANCELAMENTO otherwise.
                if (baixaCreditosTributariosAR.TipoOperacao == (short)ARTipoOperacao.REVISAO)
                {
                    baixaCreditoTributarioDTO.LancCodigoOperacao = (short)ARTipoOperacao.LANCAMENTO;
                }
                else
                {
                    baixaCreditoTributarioDTO.LancCodigoOperacao = baixaCreditosTributariosAR.SituacaoParcela == (short)ARSituacaoParcela.NORMAL ? (short)ARTipoOperacao.LANCAMENTO : (short)ARTipoOperacao.CANCELAMENTO;
                }

                baixaCreditoTributarioDTO.DataMovimento = baixaCreditosTributariosAR.DataMovimento;
                baixaCreditoTributarioDTO.TipoHistorico = baixaCreditosTributariosAR.TipoHistorico;
                baixaCreditoTributarioDTO.NrSequencia = baixaCreditosTributariosAR.NumeroSequencia;
                baixaCreditoTributarioDTO.NossoNumero = (long)baixaCreditosTributariosAR.NossoNumero;
                baixaCreditoTributarioDTO.DataBaixa = baixaCreditosTributariosAR.DataBaixa;
                // The baixa type is derived from the same TipoOperacao that chose the lookup
                // operation above.
                baixaCreditoTributarioDTO.TipoBaixa = (short)TipoBaixa.ConverteTipoBaixa(baixaCreditosTributariosAR.TipoOperacao);
                baixaCreditoTributarioDTO.MotivoBaixa = baixaCreditosTributariosAR.MotivoBaixa;
                baixaCreditoTributarioDTO.IndicativoEstornoBaixa = baixaCreditosTributariosAR.IndicativoEstornoBaixa;
                baixaCreditoTributarioDTO.ValorOperacaoBaixa = baixaCreditosTributariosAR.ValorOperacaoBaixa;

                // CU fields are copied unchanged. TransmitirBaixaCreditosTributarios uses
                // NossoNumeroCU, ValorOperacaoCU and ValorDescontoCU to split discounts.
                baixaCreditoTributarioDTO.NossoNumeroCU = baixaCreditosTributariosAR.NossoNumeroCU;
                baixaCreditoTributarioDTO.ParcelaCU = baixaCreditosTributariosAR.ParcelaCU;
                baixaCreditoTributarioDTO.ParcelaInicial = baixaCreditosTributariosAR.ParcelaInicial;
                baixaCreditoTributarioDTO.ParcelaFinal = baixaCreditosTributariosAR.ParcelaFinal;
                baixaCreditoTributarioDTO.NaturezaReceitaCU = baixaCreditosTributariosAR.NaturezaReceitaCU;
                baixaCreditoTributarioDTO.TipoOperacaoCU = baixaCreditosTributariosAR.TipoOperacaoCU;
                baixaCreditoTributarioDTO.TipoValorCU = baixaCreditosTributariosAR.TipoValorCU;
                baixaCreditoTributarioDTO.DataMovimentoCU = baixaCreditosTributariosAR.DataMovimentoCU;
                baixaCreditoTributarioDTO.TipoHistoricoCU = baixaCreditosTributariosAR.TipoHistoricoCU;
                baixaCreditoTributarioDTO.NumeroSequenciaCU = baixaCreditosTributariosAR.NumeroSequenciaCU;
                baixaCreditoTributarioDTO.SituacaoParcelaCU = baixaCreditosTributariosAR.SituacaoParcelaCU;
                baixaCreditoTributarioDTO.ValorOperacaoCU = baixaCreditosTributariosAR.ValorOperacaoCU;
                baixaCreditoTributarioDTO.ValorDescontoCU = baixaCreditosTributariosAR.ValorDescontoCU;


                listaBaixaCreditoTributarioDTO.Add(baixaCreditoTributarioDTO);
            }

            // Keeps rows with a positive discount, or with no CU at all (NossoNumeroCU 0).
            // Example: a row with NossoNumeroCU 5 and a ValorDescontoCU of null or 0 is dropped,
            // while one with NossoNumeroCU 0 stays whatever its discount.
            return Agrupamento(listaBaixaCreditoTributarioDTO.Where(w => (w.ValorDescontoCU ?? 0) > 0 || w.NossoNumeroCU == 0).ToList());
        }

        /// <summary>
        /// Merges DTOs that share the same baixa data and lançamento key into one row each. It sums
        /// their amounts and gives each merged row a fresh CodigoSequencialBaixa.
        /// </summary>
        private IList<BaixaCreditoTributarioDTO> Agrupamento(IList<BaixaCreditoTributarioDTO> listaBaixaCreditoTributarioDTO)
        {
            // The input is returned as is when null or empty, so no sequence code is drawn.
            if (listaBaixaCreditoTributarioDTO == null || listaBaixaCreditoTributarioDTO.Count == 0)
                return listaBaixaCreditoTributarioDTO;

            // Seed for numbering, read once per call. Groups are numbered upwards from it within
            // this call.
            long codigoSequencial = ObtemProximoCodigoBaixaCreditoTributario();

            // Rows equal in all ten key fields become one row. ValorOperacaoBaixa, ValorOperacaoCU
            // and ValorDescontoCU are summed, with null values skipped by Sum. Every other field,
            // including the CU key, comes from the group's first row.
            return (from g in listaBaixaCreditoTributarioDTO
                    group g by new { g.DataBaixa, g.IndicativoEstornoBaixa, g.MotivoBaixa, g.TipoBaixa, g.LancNossoNumero, g.LancDataMovimento, g.LancTipoHistorico, g.LancNrSequencia, g.LancCodigoTipoCredito, g.LancCodigoOperacao } into cl
                    select new BaixaCreditoTributarioDTO()
                    {
                        // This is a pre-increment, so the first group gets the seed plus one: a
                        // seed of 500 numbers three groups 501, 502 and 503, in the order the
                        // groups appear. ToList runs the query once, so each group is numbered
                        // exactly once.
                        CodigoSequencialBaixa = ++codigoSequencial,
                        LancCodigoOperacao = cl.First().LancCodigoOperacao,
                        LancCodigoTipoCredito = cl.First().LancCodigoTipoCredito,
                        LancDataMovimento = cl.First().LancDataMovimento,
                        LancNossoNumero = cl.First().LancNossoNumero,
                        LancNrSequencia = cl.First().LancNrSequencia,
                        LancTipoHistorico = cl.First().LancTipoHistorico,
                        DataBaixa = cl.First().DataBaixa,
                        TipoBaixa = cl.First().TipoBaixa,
                        IndicativoEstornoBaixa = cl.First().IndicativoEstornoBaixa,
                        MotivoBaixa = cl.First().MotivoBaixa,
                        DataMovimento = cl.First().DataMovimento,
                        NossoNumero = cl.First().NossoNumero,
                        NrSequencia = cl.First().NrSequencia,
                        TipoHistorico = cl.First().TipoHistorico,
                        ValorOperacaoBaixa = cl.Sum(c => c.ValorOperacaoBaixa),
                        NossoNumeroCU = cl.First().NossoNumeroCU,
                        ParcelaCU = cl.First().ParcelaCU,
                        ParcelaInicial = cl.First().ParcelaInicial,
                        ParcelaFinal = cl.First().ParcelaFinal,
                        NaturezaReceitaCU = cl.First().NaturezaReceitaCU,
                        TipoOperacaoCU = cl.First().TipoOperacaoCU,
                        TipoValorCU = cl.First().TipoValorCU,
                        DataMovimentoCU = cl.First().DataMovimentoCU,
                        TipoHistoricoCU = cl.First().TipoHistoricoCU,
                        NumeroSequenciaCU = cl.First().NumeroSequenciaCU,
                        SituacaoParcelaCU = cl.First().SituacaoParcelaCU,
                        ValorOperacaoCU = cl.Sum(c => c.ValorOperacaoCU),
                        ValorDescontoCU = cl.Sum(c => c.ValorDescontoCU)
                    }
                   ).ToList();
        }

        /// <summary>
        /// The interface is cast to the concrete repository to reach the sequence query. The
        /// repository is disposed when the call returns.
        /// </summary>
        private long ObtemProximoCodigoBaixaCreditoTributario()
        {
            using (IARRepositorio<BaixaCreditoTributario> repositorio = new BaixaCreditoTributarioRepositorio())
            {
                return ((BaixaCreditoTributarioRepositorio)repositorio).ObtemProximoCodigoBaixaCreditoTributario();
            }
        }

        private IEnumerable<BaixaCreditoTributarioARDTO> ObterBaixaCreditosTributariosAR(Bimestre bimestre)
        {
            IList<BaixaCreditoTributarioARDTO> listaBaixaCreditoTributarioARDTO = new List<BaixaCreditoTributarioARDTO>();
            // Raw rows are those the DAO returns between the bimester's start and end dates.
            return baixaCreditoTributarioDAO.ObterBaixaCreditoTributario(bimestre.DataInicial, bimestre.DataFinal);
        }

        /// <summary>
        /// Persists each message through one shared repository. There is no catch here, so a
        /// failure propagates to TransmitirBaixaCreditosTributarios once the repository is
        /// disposed.
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoBaixaCreditoTributario> mensagensRetorno)
        {
            using (MensagemRetornoBaixaCreditoTributarioRepositorio repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                foreach (MensagemRetornoBaixaCreditoTributario item in mensagensRetorno)
                {
                    repositorio.AtualizarMensagemRetorno(item);
                }
            }
        }

        /// <summary>
        /// Applies one service response to the lot. Rows are located by comparing each entry's
        /// Chave with the row ID as text and marked Enviado or Erro, and an error message is built
        /// for each rejected row. The lot's rows are changed in place, and the ref parameter is not
        /// reassigned.
        /// </summary>
        private IEnumerable<MensagemRetornoBaixaCreditoTributario> TratarRetorno(RetornoTCE retorno, ref LoteBaixaCreditoTributario lote)
        {
            List<MensagemRetornoBaixaCreditoTributario> listaMensagemRetorno = new List<MensagemRetornoBaixaCreditoTributario>();

            // Status OK means the slice was taken, with per-row results in Dados. Any other status
            // throws, with the service's Mensagem as inner exception.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                // Trata cada retorno de baixa
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        // dentro do retorno possui um retorno para a chave e uma classe com mensagem e codigo sendo eles diferentes por chave
                        string mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        // Valor must expose readable mensagem and codigo properties. If Valor is
                        // null, mensagem is null and the Equals call below throws
                        // NullReferenceException. If a property is absent, GetProperty returns
                        // null and the chain throws.
                        string codigo = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();

                        // A row is accepted when its message is OK, ignoring case, or its code
                        // equals BAIXA_JA_CADASTRADO. Every Chave must match a row of the lot, or
                        // FirstOrDefault yields null and the status call throws.
                        if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigo == BAIXA_JA_CADASTRADO)// BAIXA_JA_CADASTRADO já está tudo certo enviado
                            lote.Baixas.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault().AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
                        else
                        {
                            // A rejected row is marked Erro and gets a message that keeps
                            // the service's text and numeric code. The code must parse as Int64.
                            BaixaCreditoTributario retornoNaoProcessado = lote.Baixas.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();

                            retornoNaoProcessado.AlterarSituacaoEnvio(SituacaoEnvio.Erro);

                            // Cria mensagem de retorno

                            listaMensagemRetorno.Add(new MensagemRetornoBaixaCreditoTributario(
                                lote.Ano, lote.Bimestre,
                                retornoNaoProcessado.LancamentoCreditoTributario.AnoLancamento,
                                retornoNaoProcessado.LancamentoCreditoTributario.CodigoLancamento.ToString(),
                                retornoNaoProcessado.CodigoSequencialBaixa,
                                retornoNaoProcessado.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte,
                                retornoNaoProcessado.LancamentoCreditoTributario == null || retornoNaoProcessado.LancamentoCreditoTributario?.Cadastro == null ? (short)0 : retornoNaoProcessado.LancamentoCreditoTributario.Cadastro.CodTipoCadastro,
                                retornoNaoProcessado.LancamentoCreditoTributario == null || retornoNaoProcessado.LancamentoCreditoTributario?.Cadastro == null ? null : retornoNaoProcessado.LancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria,
                                DateTime.Now, mensagem, Int64.Parse(codigo)));
                        }
                    }
                }
            }
            else
            {
                // The exception leaves before any row of this response is changed, and
                // TransmitirBaixaCreditosTributarios then saves nothing for this response.
                throw new Exception("Erro ao enviar arquivo de baixa de crédito tributário.", new Exception(retorno.Mensagem));
            }
            // Empty when every row was accepted, or when Dados is null or empty, as in the
            // synthetic response from Transmitir.
            return listaMensagemRetorno;
        }

        /// <summary>
        /// Deletes the stored messages that match the given period and lançamento key, and a null
        /// nossoNumero is passed as 0. Any failure cancels the transaction and is swallowed.
        /// </summary>
        private void RemoverMensagemRetornoBaixaCreditoTributario(short ano,
                                                                 short bimestre,
                                                                 short anoLancamento,
                                                                 string codigoLancamento,
                                                                 string nrMatriculaContribuinte,
                                                                 string nrInscricaoImobiliaria,
                                                                 long? nossoNumero)
        {
            using (MensagemRetornoBaixaCreditoTributarioRepositorio repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    repositorio.RemoverMensagemRetornoRevisaoLancamentoCreditoTributario(ano,
                                                                                         bimestre,
                                                                                         anoLancamento,
                                                                                         codigoLancamento,
                                                                                         nrInscricaoImobiliaria,
                                                                                         nrMatriculaContribuinte,
                                                                                         nossoNumero.GetValueOrDefault());
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Sends only the rows not yet Enviado, in slices of qtdLoteEmEscala, with one web-service
        /// call per slice. qtdLoteEmEscala must be positive: with 0 the loop index never advances.
        /// For example, 250 rows with size 100 give three calls, of 100, 100 and 50 rows.
        /// </summary>
        private IList<RetornoTCE> Transmitir(LoteBaixaCreditoTributario lote, int qtdLoteEmEscala)
        {
            // Only rows not yet Enviado become payload entries, so resending a lot repeats just
            // the rows that failed or were never sent.
            IEnumerable<BaixaCreditosTributariosDadosEnvio> baixaCreditosTributariosDadosEnvio = ConverterParaDadosEnvio(lote.Baixas);
            if (baixaCreditosTributariosDadosEnvio == null || baixaCreditosTributariosDadosEnvio.Count() == 0)
            {
                // With nothing to send, a single OK response without Dados is returned. The caller
                // still runs its save loop once, and TratarRetorno returns no messages for it.
                return new List<RetornoTCE>()
                {
                    new RetornoTCE()
                    {
                        Mensagem = "Não foram encontrados baixas de lançamento de crédito tributário.",
                        Status = "OK"
                    }
                };
            }

            IList<RetornoTCE> retornoTCEs = new List<RetornoTCE>();

            // i advances by the slice size, and Count() works on the list built by
            // ConverterParaDadosEnvio.
            for (int i = 0; i < baixaCreditosTributariosDadosEnvio.Count(); i += qtdLoteEmEscala)
            {
                var retornoTCE = new RetornoTCE();
                // Skip and Take are lazy, so the slice is read when the transmissor enumerates it.
                IEnumerable<BaixaCreditosTributariosDadosEnvio> baixaCreditosTributariosDadosEnvioEscala = baixaCreditosTributariosDadosEnvio.Skip(i).Take(qtdLoteEmEscala);
                // Each slice is a separate call carrying the lot's year and bimester, and
                // responses are collected in call order.
                retornoTCE = transmissor.Transmitir(lote.Ano, lote.Bimestre, baixaCreditosTributariosDadosEnvioEscala);
                retornoTCEs.Add(retornoTCE);
            }

            return retornoTCEs;
        }

        /// <summary>
        /// Builds the payload from rows whose status is not Enviado. The result is null, not an
        /// empty list, when no such row exists, and the caller checks for that.
        /// </summary>
        private IEnumerable<BaixaCreditosTributariosDadosEnvio> ConverterParaDadosEnvio(IEnumerable<BaixaCreditoTributario> baixasCreditosTributarios)
        {
            // Stays null when no row qualifies, which Transmitir treats as nothing to send.
            List<BaixaCreditosTributariosDadosEnvio> dadosEnvios = null;

            // The filter is lazy and is evaluated again by Count() and by the foreach.
            baixasCreditosTributarios = baixasCreditosTributarios.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);

            if (baixasCreditosTributarios != null && baixasCreditosTributarios.Count() > 0)
                dadosEnvios = new List<BaixaCreditosTributariosDadosEnvio>();

            // When no row qualifies this loop runs zero times, so Add is never called on the null
            // list.
            foreach (var item in baixasCreditosTributarios)
            {
                dadosEnvios.Add(new BaixaCreditosTributariosDadosEnvio()
                {
                    Id = item.ID,
                    AnoLancamento = item.LancamentoCreditoTributario.AnoLancamento,
                    CodigoLancamento = item.LancamentoCreditoTributario.CodigoLancamento.ToString(),
                    CodigoSequencialBaixa = item.CodigoSequencialBaixa,
                    DataBaixa = item.DataBaixa,
                    TipoBaixa = item.TipoBaixa,
                    ValorOperacaoBaixa = item.ValorOperacaoBaixa,
                    IndicativoEstornoBaixa = item.IndicativoEstornoBaixa,
                    MotivoBaixa = item.MotivoBaixa
                });

            }

            return dadosEnvios;
        }

        /// <summary>
        /// Returns the stored lot for the bimester. With baixasNaoProcessados null it only reads.
        /// Otherwise the rows are merged into the found lot, or a new lot is built from them, and
        /// the result is saved before it is returned.
        /// </summary>
        private LoteBaixaCreditoTributario ObterLoteBaixaCreditosTributarios(Bimestre bimestre, IEnumerable<BaixaCreditoTributarioDTO> baixasNaoProcessados)
        {
            LoteBaixaCreditoTributario loteBaixaCreditoTributario = null;
            using (var repositorio = new LoteBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    // The lot is chosen by start year and bimester number. FirstOrDefault gives
                    // null when none exists, and only the first match is used if several do.
                    loteBaixaCreditoTributario = repositorio.ObterTodos().OfType<LoteBaixaCreditoTributario>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();
                    var baixas = loteBaixaCreditoTributario?.Baixas;

                    if (baixasNaoProcessados != null)
                    {
                        if (loteBaixaCreditoTributario != null)
                            AdicionarBaixaCreditoTributarioNaoTransmitidos(bimestre, loteBaixaCreditoTributario, baixasNaoProcessados);
                        else
                            loteBaixaCreditoTributario = CriarLote(bimestre, baixasNaoProcessados);
                    }
                }
                catch (Exception ex)
                {
                    // The original exception is kept as inner exception.
                    throw new Exception("Ocorreu uma falha ao buscar o lote da baixa de crédito tributário.", ex);
                }
            }
            // Saved through a separate repository after the lookup repository is disposed.
            // SalvarAlterar wraps and rethrows any failure.
            this.SalvarAlterar(loteBaixaCreditoTributario);

            return loteBaixaCreditoTributario;
        }

        /// <summary>
        /// Merges the DTOs into an existing lot. For each row it finds the lançamento, skips the
        /// row if an equal entry is already Enviado, adds it if no equal entry exists, or refreshes
        /// an equal unsent entry and queues it again. A row whose lançamento is missing gets a
        /// message and is left out.
        /// </summary>
        private void AdicionarBaixaCreditoTributarioNaoTransmitidos(Bimestre bimestre, LoteBaixaCreditoTributario lote, IEnumerable<BaixaCreditoTributarioDTO> baixasNaoProcessados)
        {
            try
            {
                LancamentoCreditoTributarioServico lancamentoCreditoTributarioServico = new LancamentoCreditoTributarioServico();

                // All lançamentos of the bimester are loaded once and passed to each lookup
                // instead of being queried per row.
                List<LancamentoCreditoTributario> listaTodosLancamentoCreditoTributario = lancamentoCreditoTributarioServico.ObterListaTodosLancamentoCreditoTributario(bimestre);
                foreach (BaixaCreditoTributarioDTO baixaNaoProcessado in baixasNaoProcessados)
                {
                    LancamentoCreditoTributario lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre,
                                                                                                                baixaNaoProcessado,
                                                                                                                lancamentoCreditoTributarioServico,
                                                                                                                listaTodosLancamentoCreditoTributario);
                    try
                    {
                        // Throws NegocioException when the lookup found nothing. The catch below
                        // turns it into a stored message and the loop moves to the next row.
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, baixaNaoProcessado);

                        // Verifica se o registro é repetido
                        var baixaCreditoTributarioExistente = lote.Baixas
                            .Where(c => (
                                c.DataBaixa == baixaNaoProcessado.DataBaixa &&
                                c.TipoBaixa == baixaNaoProcessado.TipoBaixa &&
                                c.ValorOperacaoBaixa == baixaNaoProcessado.ValorOperacaoBaixa &&
                                c.IndicativoEstornoBaixa == baixaNaoProcessado.IndicativoEstornoBaixa &&
                                c.LancamentoCreditoTributario.DataMovimento == lancamentoCreditoTributario.DataMovimento &&
                                c.LancamentoCreditoTributario.TipoHistorico == lancamentoCreditoTributario.TipoHistorico &&
                                c.LancamentoCreditoTributario.NrSequencia == lancamentoCreditoTributario.NrSequencia &&
                            c.LancamentoCreditoTributario.NossoNumero == lancamentoCreditoTributario.NossoNumero)).FirstOrDefault();
                        // An entry counts as equal when the baixa's date, type, value and estorno
                        // flag and the lançamento's movement date, history type, sequence and
                        // NossoNumero all match. Because the value is part of the match, a row
                        // whose amount changed finds no equal entry and is added as a new one. An
                        // equal entry already Enviado is not sent again.
                        if (baixaCreditoTributarioExistente != null && baixaCreditoTributarioExistente.SituacaoEnvio == SituacaoEnvio.Enviado)
                            continue;

                        // This object is added to the lot only in the branch below where no equal
                        // entry exists.
                        BaixaCreditoTributario baixa = new BaixaCreditoTributario(lancamentoCreditoTributario,
                            baixaNaoProcessado.CodigoSequencialBaixa,
                             baixaNaoProcessado.DataBaixa,
                             baixaNaoProcessado.TipoBaixa,
                             baixaNaoProcessado.ValorOperacaoBaixa,
                             baixaNaoProcessado.IndicativoEstornoBaixa,
                             baixaNaoProcessado.MotivoBaixa,
                             baixaNaoProcessado.DataMovimento,
                             baixaNaoProcessado.TipoHistorico,
                             baixaNaoProcessado.NrSequencia,
                             baixaNaoProcessado.NossoNumero);

                        // An equal entry reaching this point is not Enviado, since those were
                        // skipped above.
                        if (baixaCreditoTributarioExistente == null)
                        {
                            lote.AdicionarBaixaCreditoTributario(baixa);
                        }
                        else
                        {
                            // The existing entry is taken out, updated, reset to NaoEnviado and put
                            // back in, so that it is sent again.
                            lote.RemoverBaixaCreditoTributario(baixaCreditoTributarioExistente);

                            // The entry is pointed at the lançamento just found and takes the
                            // row's new CodigoSequencialBaixa and movement data. TipoBaixa already
                            // matched and is left as is.
                            baixaCreditoTributarioExistente.LancamentoCreditoTributario = lancamentoCreditoTributario;
                            // Alterar o registro já existente
                            baixaCreditoTributarioExistente.CodigoSequencialBaixa = baixaNaoProcessado.CodigoSequencialBaixa;
                            baixaCreditoTributarioExistente.DataBaixa = baixaNaoProcessado.DataBaixa;
                            baixaCreditoTributarioExistente.ValorOperacaoBaixa = baixaNaoProcessado.ValorOperacaoBaixa;
                            baixaCreditoTributarioExistente.IndicativoEstornoBaixa = baixaNaoProcessado.IndicativoEstornoBaixa;
                            baixaCreditoTributarioExistente.MotivoBaixa = baixaNaoProcessado.MotivoBaixa;
                            baixaCreditoTributarioExistente.DataMovimento = baixaNaoProcessado.DataMovimento;
                            baixaCreditoTributarioExistente.TipoHistorico = baixaNaoProcessado.TipoHistorico;
                            baixaCreditoTributarioExistente.NrSequencia = baixaNaoProcessado.NrSequencia;
                            baixaCreditoTributarioExistente.NossoNumero = baixaNaoProcessado.NossoNumero;
                            baixaCreditoTributarioExistente.AlterarSituacaoEnvio(SituacaoEnvio.NaoEnviado);

                            lote.AdicionarBaixaCreditoTributario(baixaCreditoTributarioExistente);
                        }
                    }
                    catch (NegocioException ne)
                    {
                        // The non-null branch covers a NegocioException raised after the lookup
                        // succeeded and records the lançamento's identifiers. The else branch, for
                        // a missing lançamento, records zeros and passes the row's LancNossoNumero
                        // instead.
                        if (lancamentoCreditoTributario != null)
                        {
                            RegistrarMensagemRetornoBaixaCreditoTributario(
                                                                bimestre,
                                                                lancamentoCreditoTributario.AnoLancamento,
                                                                lancamentoCreditoTributario.CodigoLancamento,
                                                                baixaNaoProcessado.CodigoSequencialBaixa,
                                                                lancamentoCreditoTributario.Cadastro == null ? (short)0 : lancamentoCreditoTributario.Cadastro.CodTipoCadastro,
                                                                lancamentoCreditoTributario.Cadastro?.NrInscricaoImobiliaria,
                                                                lancamentoCreditoTributario.Contribuinte?.NrMatriculaContribuinte,
                                                                ne,
                                                                0,
                                                                0);



                        }
                        else
                        {
                            RegistrarMensagemRetornoBaixaCreditoTributario(
                                                                bimestre,
                                                                0,
                                                                0,
                                                                baixaNaoProcessado.CodigoSequencialBaixa,
                                                                0, null, null,
                                                                ne,
                                                                nossoNumero: baixaNaoProcessado.LancNossoNumero);

                        }

                    }
                }
            }
            catch (Exception ex)
            {
                // Any other exception ends the merge here and is rethrown with the original as
                // inner exception. Rows handled before it stay changed on the lot object, and
                // ObterLoteBaixaCreditosTributarios wraps the exception once more.
                throw new Exception("Ocorreu uma falha ao adicionar revisão de lançamento de credito tributario não transmitidos no lote.", ex);
            }
        }

        /// <summary>
        /// Validation point for both merge paths. The message lists the row's NossoNumero,
        /// sequence, movement date and history type under the abbreviations that the failure
        /// report's legend explains.
        /// </summary>
        private void EhValidoLancamentoCreditoTributario(LancamentoCreditoTributario lancamentoCreditoTributario, BaixaCreditoTributarioDTO baixaNaoProcessado)
        {
            if (lancamentoCreditoTributario == null)
            {
                throw new NegocioException(string.Format("Lançamento não encontrado. NN: {0} / NS: {1} / DTM: {2} / TPH: {3}",
                                                    baixaNaoProcessado.LancNossoNumero,
                                                    baixaNaoProcessado.LancNrSequencia,
                                                    baixaNaoProcessado.LancDataMovimento.ToString("dd/MM/yyyy"),
                                                    baixaNaoProcessado.LancTipoHistorico));
            }
        }

        /// <summary>
        /// Inserts or updates the lot through its own repository. A failure here cancels the
        /// transaction and is rethrown wrapped, which stops the calling flow, unlike the message
        /// helpers.
        /// </summary>
        private void SalvarAlterar(LoteBaixaCreditoTributario lote)
        {
            using (IARRepositorio<LoteBaixaCreditoTributario> loteBaixaCreditoTributarioRepositorio = new LoteBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    loteBaixaCreditoTributarioRepositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception ex)
                {
                    loteBaixaCreditoTributarioRepositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote de baixa crédito tributário.", ex);
                }
            }

        }

        /// <summary>
        /// Builds an unsaved lot for the bimester from the DTOs, adding one entry per row whose
        /// lançamento is found, and the caller persists it. Rows that fail validation are recorded
        /// as messages and left out, so the lot can end up empty.
        /// </summary>
        private LoteBaixaCreditoTributario CriarLote(Bimestre bimestre, IEnumerable<BaixaCreditoTributarioDTO> listaBaixasNaoProcessados)
        {
            try
            {
                // Year and bimester number are narrowed to short for the lot key.
                LoteBaixaCreditoTributario lote = new LoteBaixaCreditoTributario((short)bimestre.DataInicial.Year, (short)bimestre.Numero);

                LancamentoCreditoTributarioServico lancamentoCreditoTributarioServico = new LancamentoCreditoTributarioServico();

                // Loaded once per call and shared by every lookup in the loop.
                List<LancamentoCreditoTributario> listaTodosLancamentoCreditoTributario = lancamentoCreditoTributarioServico.ObterListaTodosLancamentoCreditoTributario(bimestre);
                foreach (var baixaNaoProcessada in listaBaixasNaoProcessados)
                {
                    LancamentoCreditoTributario lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre,
                                                                                                                baixaNaoProcessada,
                                                                                                                lancamentoCreditoTributarioServico,
                                                                                                                listaTodosLancamentoCreditoTributario);
                    try
                    {
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, baixaNaoProcessada);

                        BaixaCreditoTributario baixa = new BaixaCreditoTributario(lancamentoCreditoTributario,
                            baixaNaoProcessada.CodigoSequencialBaixa,
                             baixaNaoProcessada.DataBaixa,
                             baixaNaoProcessada.TipoBaixa,
                             baixaNaoProcessada.ValorOperacaoBaixa,
                             baixaNaoProcessada.IndicativoEstornoBaixa,
                             baixaNaoProcessada.MotivoBaixa,
                             baixaNaoProcessada.DataMovimento,
                             baixaNaoProcessada.TipoHistorico,
                             baixaNaoProcessada.NrSequencia,
                             baixaNaoProcessada.NossoNumero);

                        // Every found lançamento yields a new entry, and no check for equal
                        // entries is made on this path.
                        lote.AdicionarBaixaCreditoTributario(baixa);
                    }
                    catch (NegocioException ne)
                    {
                        // Same message recording as in
                        // AdicionarBaixaCreditoTributarioNaoTransmitidos: the lançamento's
                        // identifiers when one was found, otherwise zeros plus the row's
                        // LancNossoNumero.
                        if (lancamentoCreditoTributario != null)
                            RegistrarMensagemRetornoBaixaCreditoTributario(
                                                                bimestre,
                                                                lancamentoCreditoTributario.AnoLancamento,
                                                                lancamentoCreditoTributario.CodigoLancamento,
                                                                baixaNaoProcessada.CodigoSequencialBaixa,
                                                                lancamentoCreditoTributario.Cadastro == null ? (short)0 : lancamentoCreditoTributario.Cadastro.CodTipoCadastro,
                                                                lancamentoCreditoTributario.Cadastro?.NrInscricaoImobiliaria,
                                                                lancamentoCreditoTributario.Contribuinte?.NrMatriculaContribuinte, ne);
                        else
                            RegistrarMensagemRetornoBaixaCreditoTributario(
                                                                bimestre,
                                                                0,
                                                                0,
                                                                baixaNaoProcessada.CodigoSequencialBaixa,
                                                                0, null, null,
                                                                ne, nossoNumero: baixaNaoProcessada.LancNossoNumero);
                    }
                }

                return lote;
            }
            catch (Exception ex)
            {
                // Any other failure discards the partly built lot, and the exception is rethrown
                // wrapped.
                throw new Exception("Não foi possível criar novo lote de baixa de crédito tributário.", ex);
            }
        }

        /// <summary>
        /// Looks up the lançamento by the DTO's Lanc* key fields within the preloaded list for the
        /// bimester. EhValidoLancamentoCreditoTributario treats a null result as not found.
        /// </summary>
        private LancamentoCreditoTributario ObterLancamentoCreditoTributario(Bimestre bimestre, BaixaCreditoTributarioDTO baixaNaoProcessada, LancamentoCreditoTributarioServico lancamentoCreditoTributarioServico, IList<LancamentoCreditoTributario> listaLancamentoCreditosTributarios)
        {
            return lancamentoCreditoTributarioServico.ObterLancamentoCreditoTributarioPeloChave(
                    bimestre, baixaNaoProcessada.LancCodigoTipoCredito,
                    baixaNaoProcessada.LancCodigoOperacao,
                    baixaNaoProcessada.LancDataMovimento,
                    baixaNaoProcessada.LancTipoHistorico,
                    baixaNaoProcessada.LancNrSequencia,
                    baixaNaoProcessada.LancNossoNumero,
                    listaLancamentoCreditosTributarios
                );
        }

        /// <summary>
        /// Stores one validation message for the bimester with the current time and the exception
        /// text, and nossoNumero goes to the repository alongside it. codigoRetornoTCE stays 0 in
        /// every call shown, since these messages come from local validation rather than a service
        /// response.
        /// </summary>
        private void RegistrarMensagemRetornoBaixaCreditoTributario(Bimestre bimestre, int anoLancamento, long codigoLancamento, long codigoSequencialBaixa, short codTipoCadastro, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, NegocioException ne, long codigoRetornoTCE = 0, long nossoNumero = 0)
        {
            using (MensagemRetornoBaixaCreditoTributarioRepositorio repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    // Year, bimester and anoLancamento are narrowed to short, and the lançamento
                    // code is stored as text.
                    MensagemRetornoBaixaCreditoTributario mensagem = new MensagemRetornoBaixaCreditoTributario(
                                                                                    (short)bimestre.DataInicial.Year,
                                                                                    (short)bimestre.Numero,
                                                                                    (short)anoLancamento,
                                                                                    codigoLancamento.ToString(),
                                                                                    codigoSequencialBaixa,
                                                                                    nrMatriculaContribuinte,
                                                                                    codTipoCadastro,
                                                                                    nrInscricaoImobiliaria,
                                                                                    DateTime.Now,
                                                                                    ne.Message,
                                                                                    codigoRetornoTCE);
                    repositorio.AtualizarMensagemRetorno(mensagem, nossoNumero);
                }
                catch (Exception ex)
                {
                    // Any failure cancels the transaction and is swallowed, so a message that
                    // cannot be stored does not stop the merge.
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Deletes the bimester's stored messages so that the failure report shows only those
        /// written by the current run. A failure cancels the transaction and is swallowed.
        /// </summary>
        private void LimparMensagemRetornoBaixaCreditosTributarios(Bimestre bimestre)
        {
            using (MensagemRetornoBaixaCreditoTributarioRepositorio repositorio = new MensagemRetornoBaixaCreditoTributarioRepositorio())
            {
                try
                {
                    repositorio.LimparMensagemRetornoBaixaCreditosTributarios(bimestre);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        #endregion
    }
}
