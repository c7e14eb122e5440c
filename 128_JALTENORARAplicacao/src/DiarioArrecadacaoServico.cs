/*
 * Builds the collection diary for one bimester and sends it in chunks through a transmitter. It
 * reads raw payment rows for the bimester's date range and turns them into grouped DTOs with
 * sequential codes. It spreads any discount across each credit's rows, then merges the DTOs into
 * the stored lot for that year and bimester, creating the lot if none exists. Entries not yet sent
 * go out in chunks, and each response marks entries Enviado or Erro, with error messages stored.
 * The constructor must run first: it loads parameters, the DAO and the transmitter, which the
 * other methods share through the fields. CriarArquivoRetorno later writes a text report from the
 * stored lot or the stored messages.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using JALTENOR.AR.Aplicacao.Utilidades;
using JALTENOR.AR.DAL;
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Repositorio;
using JALTENOR.AR.Transmissao;

namespace JALTENOR.AR.Aplicacao
{
    /// <summary>
    /// Holds no per-bimester state between calls, so one instance can serve several bimesters, but
    /// each instance builds its own transmitter in the constructor.
    /// </summary>
    public class DiarioArrecadacaoServico
    {
        /// <summary>
        /// Filled once in the constructor and read only there, to get the transmitter's user,
        /// password and municipality unit.
        /// </summary>
        private IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Shared by every chunk sent in Transmitir; it is built with the password already
        /// decrypted.
        /// </summary>
        private DiarioArrecadacaoTransmissor transmissor;
        /// <summary>
        /// Supplies the raw rows that ObterListaDiarioArrecadacaoAR reads for a bimester's first
        /// and last dates.
        /// </summary>
        private DiarioArrecadacaoDAO diarioArrecadacaoDAO;
        /// <summary>
        /// Cast to short and stored in DiarioArrecadacaoDTO.TipoArrecadacao by
        /// ObterDiarioArrecadacao; ConverterParaDadosIA picks the member from each row's TipoValor
        /// and TipoOperacao.
        /// </summary>
        enum TipoArrecadacao : short
        {
            PagamentoPrincipal = 1,
            DacaoPagamentoPrincipal = 2,
            MultaJuros = 3,
            Outros = 4,
            PagamentoMaior = 5
        }
        /// <summary>
        /// Compared with ordinary string equality to the text of each return item's codigo property
        /// in TratarRetorno, so only this exact text counts.
        /// </summary>
        private const string DIARIO_JA_CADASTRADO = "2020078";

        /// <summary>
        /// The fields are still null when the constructor starts, so both null checks pass and a
        /// DAO and a transmitter are created for every new instance.
        /// </summary>
        public DiarioArrecadacaoServico() {
            if(diarioArrecadacaoDAO == null)
            {
                diarioArrecadacaoDAO = new DiarioArrecadacaoDAO();
            }

            // The list { 1, 2 } is handed to CarregarParametros as is; the lookups below expect
            // the keys Usuario, Senha and UGMunicipio among the results.
            parametros = new ParametroSistemaIA().CarregarParametros(new List<short>() { 1, 2 });
            if (transmissor == null)
            {
                // Keys are matched case-insensitively with the invariant culture; if a key is
                // absent, FirstOrDefault yields null and reading Valor throws a
                // NullReferenceException, so the constructor fails.
                var usuario = parametros.Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                var senhaCriptografada = parametros.Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                var ugMunicipio = parametros.Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault().Valor;
                // The stored password parameter is encrypted and is decrypted here before it
                // reaches the transmitter.
                Criptografia criptografia = new Criptografia("");
                // The argument order is municipality unit, user, then the decrypted password.
                transmissor = new DiarioArrecadacaoTransmissor(ugMunicipio, usuario, criptografia.DescriptografarDados(senhaCriptografada));
            }
        }

        /// <summary>
        /// transmite o diario de arrecadacao monstando lote 
        /// </summary>
        public IList<RetornoTCE> TransmitirDiarioArrecadacao(Bimestre bimestre, int qtdLoteEmEscala) {
            // nrParcelas stays 1, so the factor on the discount line reduces to 1 minus
            // ValorDescontoCU divided by ValorOperacaoCU.
            var nrParcelas = 1;
            // Stored messages for the bimester are cleared before rebuilding, so the messages left
            // afterwards come only from this run; a failure while clearing is swallowed and the
            // run goes on.
            LimparMensagemRetornoDiarioArrecadacao(bimestre);
            var listaDiarioArrecadacaoAR = ObterListaDiarioArrecadacaoAR(bimestre);
            var listaDiarioArrecadacaoIA = ConverterParaDadosIA(listaDiarioArrecadacaoAR);
			decimal somaRateio = 0;
			decimal somaValorTotalCreditoTributario = 0;
            DiarioArrecadacaoDTO ultimoItemGrupo = null;

            // Takes one row per pair of NossoNumeroCU and LancCodigoTipoCredito to stand for the
            // group; rows whose NossoNumeroCU is zero or less are left out and keep their values
            // unchanged.
            foreach (var grupo in listaDiarioArrecadacaoIA.Where(w => w.NossoNumeroCU > 0).GroupBy(x => new { x.NossoNumeroCU, x.LancCodigoTipoCredito }).Select(x => x.First()))
            {
                ultimoItemGrupo = null;
                // Scans the whole list again for the group's rows; the representative row matches
                // its own keys, so each group has at least one row here.
                foreach (var item in listaDiarioArrecadacaoIA.Where(w => w.NossoNumeroCU == grupo.NossoNumeroCU && w.LancCodigoTipoCredito == grupo.LancCodigoTipoCredito))
                {
                    // Worked example: ValorCreditoTributario 100, ValorDescontoCU 10 and
                    // ValorOperacaoCU 200 give 100 × (1 − 10/200) = 95. With no discount the value
                    // is unchanged; a nonzero discount with a ValorOperacaoCU of zero raises a
                    // DivideByZeroException.
                    var vlrCredTibutario = item.ValorDescontoCU == 0 ? item.ValorCreditoTributario : item.ValorCreditoTributario * ((decimal)nrParcelas - (item.ValorDescontoCU / item.ValorOperacaoCU));
                    // Math.Round on decimal uses banker's rounding by default, so 10.005 becomes
                    // 10.00 and 10.015 becomes 10.02.
                    item.ValorCreditoTributario = Math.Round(vlrCredTibutario.Value, 2);
                    somaRateio += Math.Round(vlrCredTibutario.Value, 2);
                    // The unrounded total is kept apart so that the rounding gap can be put on the
                    // group's last row once the loop ends.
                    somaValorTotalCreditoTributario += vlrCredTibutario.Value;
                    ultimoItemGrupo = item;
                }

                decimal vlrRateio = 0;
                if(ultimoItemGrupo != null)
                {
                    // Worked example: three rows of 10.005 round to 10.00 each, a rounded sum of
                    // 30.00 against an unrounded 30.015. The gap of 0.015 rounds to 0.02, so the
                    // last row becomes 10.02 and the group totals 30.02.
                    vlrRateio = Math.Round(somaValorTotalCreditoTributario - somaRateio, 2);
                    ultimoItemGrupo.ValorCreditoTributario = ultimoItemGrupo.ValorCreditoTributario + vlrRateio;
                    // The two sums are reset only here. This runs for each group because
                    // ultimoItemGrupo is always set by the inner loop, so no group's totals leak
                    // into the next.
                    somaRateio = 0;
                    somaValorTotalCreditoTributario = 0;
                }
			}
            // Loads or creates the bimester's lot, merges the DTOs into it and saves it, so the
            // entries have IDs before transmission matches responses to them by ID.
            var lote = ObterLoteDiarioArrecadacao(bimestre, listaDiarioArrecadacaoIA);
            // Sends only entries not yet marked Enviado, in chunks of qtdLoteEmEscala, and gets
            // one response per chunk.
            var retornos = Transmitir(lote, qtdLoteEmEscala);
            // The lot is saved again after each response is handled. A response whose status is
            // not OK throws in TratarRetorno, which skips the remaining responses and their saves.
            foreach (var retorno in retornos)
            {
                var mensagensRetorno = TratarRetorno(retorno, ref lote);
                SalvarAlterar(lote);
                SalvarAlterar(mensagensRetorno);
            }
            // Returns the raw responses. When nothing was pending, this is a single OK response
            // with no data, which leaves every entry as it was.
            return retornos;
        }

        /// <summary>
        /// Delegates to the key lookup of the service instance passed in, using the reversal
        /// movement date, history type, sequence and nosso numero from the DTO; only entries
        /// already Enviado in the given list can match.
        /// </summary>
        public DiarioArrecadacao ObterDiarioArrecadacao(Bimestre bimestre, EstornoDiarioArrecadacaoDTO estornoNaoProcessada, DiarioArrecadacaoServico diarioArrecadacaoServico, IList<DiarioArrecadacao> listaDiarioArrecadacao) {
            return diarioArrecadacaoServico.ObterDiarioArrecadacaoPelaChave(bimestre, estornoNaoProcessada.EstornoDataMovimento, estornoNaoProcessada.EstornoTipoHistorico, estornoNaoProcessada.EstornoNrSequencia, estornoNaoProcessada.EstornoNossoNumero, listaDiarioArrecadacao);
		}

        /// <summary>
        /// Writes a report file under a folder for the year and bimester. Enviado lists the lot's
        /// sent entries, Erro lists the stored return messages, and any other situation only
        /// creates the folders. Any exception is rethrown as a new Exception that carries only the
        /// original's message text.
        /// </summary>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                if (!System.IO.Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                    System.IO.Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);

                // The subfolder name is the start year followed by the two-digit bimester number,
                // so bimester 3 of a year YYYY gives ROOT\YYYY03 under the root directory passed
                // in.
                var diretorio = string.Format("{0}\\{1}{2}", diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, bimestre.Numero.ToString("D2"));
                if (!System.IO.Directory.Exists(diretorio))
                    System.IO.Directory.CreateDirectory(diretorio);

                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The file name carries a timestamp in which hh is the 12-hour hour with no
                    // AM/PM marker. Two runs twelve hours apart, or two runs in the same second,
                    // produce the same name, and the later file replaces the earlier one.
                    System.IO.StreamWriter sw = new System.IO.StreamWriter(string.Format("{0}\\DiarioArrecadacaoSucesso_{1}.txt", diretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));
                    var texto = new StringBuilder();
                    texto.Append("**********************   DIÁRIO DE ARRECADAÇÃO ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    sw.WriteLine(texto.ToString());
                    texto.Clear();
                    sw.WriteLine("  ");
                    texto.Clear();
                    texto.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(texto.ToString());
                    texto.Clear();
                    sw.WriteLine("  ");
                    texto.Clear();
                    texto.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   TP_ARRECAD.   COD_ESP_RECEITA   VL_CREDITO");
                    sw.WriteLine(texto.ToString());
                    texto.Clear();

                    // Passing null makes ObterLoteDiarioArrecadacao return the stored lot as it
                    // is, with no merge or save.
                    var lote = ObterLoteDiarioArrecadacao(bimestre, null);

                    // The lot is null when none exists for the bimester; the null-conditional then
                    // leaves diariosSucesso null and only the header lines are written.
                    var diariosSucesso = lote?.Diarios.Where(w => w.SituacaoEnvio == situacaoEnvio);
                    if (diariosSucesso != null)
                    {
                        foreach (var obj in diariosSucesso)
                        {
                            // The column widths 11, 12, 23, 22, 14 and 18 line up with the header
                            // text above. The first two columns read LancamentoCreditoTributario
                            // without a null check, so an entry with no credit launch fails the
                            // whole report.
                            texto.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-14}{5,-18}{6}",
                                obj.LancamentoCreditoTributario.AnoLancamento.ToString(),
                                obj.LancamentoCreditoTributario.CodigoLancamento,
                                obj.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte.ToString(),
                                (obj.LancamentoCreditoTributario != null && obj.LancamentoCreditoTributario?.Cadastro != null) ? StringExtension.NrInscricaoImobiliariaFormatado(obj.LancamentoCreditoTributario.Cadastro.CodTipoCadastro, obj.LancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria) : string.Empty,
                                obj.TipoArrecadacao,
                                obj.CodigoEspecificacaoReceita,
                                obj.ValorCreditoTributario);
                            sw.WriteLine(texto.ToString());
                            texto.Clear();
                        }
                    }
                    sw.Close();
                    sw.Dispose();
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    System.IO.StreamWriter sw = new System.IO.StreamWriter(string.Format("{0}\\DiarioArrecadacaoFalhaEnvio_{1}.txt", diretorio, DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")));
                    var texto = new StringBuilder();
                    texto.Append("**********************   DIÁRIO DE ARRECADAÇÃO COM FALHA PARA ENVIO TCE SC   *********************");
                    sw.WriteLine(texto.ToString());
                    texto.Clear();
                    sw.WriteLine("  ");
                    texto.Clear();
                    texto.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    sw.WriteLine(texto.ToString());
                    texto.Clear();
                    sw.WriteLine("  ");
                    texto.Clear();
                    // The legend explains the NN, NS, DTM and TPH labels that
                    // EhValidoLancamentoCreditoTributario puts into its "launch not found"
                    // messages.
                    texto.AppendLine("**  LEGENDA");
                    texto.AppendLine("NN: Nosso Número");
                    texto.AppendLine("NS: Número de Sequencia");
                    texto.AppendLine("DTM: Data de Movimento");
                    texto.AppendLine("TPH: Tipo Histórico");
                    sw.WriteLine(texto.ToString());
                    texto.Clear();
                    sw.WriteLine("  ");
                    texto.Clear();

                    // A read failure in the repository gives an empty list here, so the report
                    // then has only headers and legend.
                    var mensagens = ObterMensagemRetornoDiarioArrecadacao(bimestre);

                    // The column header is written only when there is at least one message to list
                    // under it.
                    if (mensagens.Count > 0)
                    {
                        texto.Append("ANO_LANC.  COD_LANC.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   COD_RETORNO_TCE   DESCRIÇÃO");
                        sw.WriteLine(texto.ToString());
                        texto.Clear();
                        foreach (var obj in mensagens)
                        {
                            // The registration number is formatted according to the registration
                            // type code; when it is null the column is left blank.
                            texto.AppendFormat("{0,-11}{1,-12}{2,-23}{3,-22}{4,-18}{5}",
                                                obj.AnoLancamento.ToString(),
                                                obj.CodigoLancamento.ToString(),
                                                obj.NrMatriculaContribuinte,
                                                obj.NrInscricaoImobiliaria != null ? StringExtension.NrInscricaoImobiliariaFormatado(obj.CodTipoCadastro, obj.NrInscricaoImobiliaria) : string.Empty,
                                                obj.CodigoRetornoTCE.ToString(),
                                                obj.Descricao);
                            sw.WriteLine(texto.ToString());
                            texto.Clear();
                        }
                    }
                    sw.Close();
                    sw.Dispose();
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Não foi possível gerar o arquivo de retorno do diário de arrecadação. Detalhes:" + ex.Message);
            }
        }

        /// <summary>
        /// Returns the bimester's stored messages. On any repository exception it cancels the
        /// transaction and returns the empty list it started with.
        /// </summary>
        private IList<MensagemRetornoDiarioArrecadacao> ObterMensagemRetornoDiarioArrecadacao(Bimestre bimestre)
        {
            IList<MensagemRetornoDiarioArrecadacao> mensagensRetornoMovArrec = new List<MensagemRetornoDiarioArrecadacao>();
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    mensagensRetornoMovArrec = repositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
            return mensagensRetornoMovArrec;
        }

        /// <summary>
        /// Looks for an entry that is already Enviado and matches all four reversal keys. When
        /// tipoHistorico is 2 the entry's CU reversal fields are compared, otherwise its plain
        /// reversal fields. A null list returns null, and the first match wins.
        /// </summary>
        private DiarioArrecadacao ObterDiarioArrecadacaoPelaChave(Bimestre bimestre, DateTime dataMovimento, short tipoHistorico, short nrSequencia, long nossoNumero, IList<DiarioArrecadacao> listaDiarioArrecadacao) {
            try
            {
                DiarioArrecadacao diarioArrecadacao = null;                
                if(listaDiarioArrecadacao != null) {
                    if(tipoHistorico == 2) {
                        diarioArrecadacao = listaDiarioArrecadacao.Where(w => w.EstornoDataMovimentoCU == dataMovimento && w.EstornoTipoHistoricoCU == tipoHistorico && w.EstornoNrSequenciaCU == nrSequencia && w.EstornoNossoNumeroCU == nossoNumero && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();
                    } else {
                        diarioArrecadacao = listaDiarioArrecadacao.Where(w => w.EstornoDataMovimento == dataMovimento && w.EstornoTipoHistorico == tipoHistorico && w.EstornoNrSequencia == nrSequencia && w.EstornoNossoNumero == nossoNumero && w.SituacaoEnvio == SituacaoEnvio.Enviado).FirstOrDefault();
                    }
                }

                return diarioArrecadacao;
            } catch(Exception ex)
            {
                throw new Exception("Não foi possível carregar tabela de estorno diario de arrecadação.", ex);
            }
        }

        /// <summary>
        /// Returns whatever the repository gives for the year; Agrupamento adds one before each
        /// assignment, so if this returns 57 the first group gets 58.
        /// </summary>
        private long ObtemProximoCodigoDiarioArrecadacao(short ano)
        {
            using (var repositorio = new DiarioArrecadacaoRepositorio())
            {
                return repositorio.ObtemProximoCodigoLancamento(ano);
            }
        }

        /// <summary>
        /// Keeps only rows whose TipoOperacao is 12 or 22 and builds one DTO per kept row. The
        /// TipoValor of the row then decides whether the DTO is added and which type it gets. The
        /// added DTOs are grouped at the end, and each group gets a new sequential code.
        /// </summary>
        private IList<DiarioArrecadacaoDTO> ConverterParaDadosIA(IEnumerable<DiarioArrecadacaoARDTO> listaDiarioArrecadacaoAR)
        {
            IList<DiarioArrecadacaoDTO> lstDiarioArrecadacaoDTO = new List<DiarioArrecadacaoDTO>();
            // Rows are handled in ascending TipoValor order. Sibling values are added onto the
            // source row's ValorOperacao before that row's DTO takes it.
            foreach (var item in listaDiarioArrecadacaoAR.OrderBy(o => o.TipoValor))
            {
                if (item.TipoOperacao == 12 || item.TipoOperacao == 22) // 12: Pagto, 22: ReabPagto
                {
                    var diarioArrecadacaoDTO = new DiarioArrecadacaoDTO()
                    {
                        AnoCodigoSequencial = (short)(item.DataContabil.Year),
                        LancCodigoTipoCredito = (short)TipoCredito.ObterTipoCredito(item.TipoCadastro, item.Tributo, item.NaturezaReceita),
                        LancCodigoOperacao = item.SituacaoParcela == 1 ? (short)1 : (short)3,
                        DataOperacao = item.DataContabil,
                        NossoNumeroCU = (long)item.NossoNumeroCU,
                        ParcelaCU = item.ParcelaCU,
                        ParcelaInicial = item.ParcelaInicial,
                        ParcelaFinal = item.ParcelaFinal,
                        NaturezaReceitaCU = item.NaturezaReceitaCU,
                        TipoOperacaoCU = item.TipoOperacaoCU,
                        TipoValorCU = item.TipoValorCU,
                        DataMovimentoCU = item.DataMovimentoCU,
                        TipoHistoricoCU = item.TipoHistoricoCU,
                        NumeroSequenciaCU = item.NumeroSequenciaCU,
                        SituacaoParcelaCU = item.SituacaoParcelaCU,
                        ValorOperacaoCU = item.ValorOperacaoCU,
                        ValorDescontoCU = item.ValorDescontoCU,
                        LancNossoNumero = (long)item.NossoNumero,
                        LancDataMovimento = item.DataMovimentoHistoricoLancamento,
                        LancTipoHistorico = item.TipoHistoricoHistoricoLancamento,
                        LancNrSequencia = item.NumeroSequenciaHistoricoLancamento,
                        EstornoNossoNumero = (long)item.NossoNumero,
                        EstornoDataMovimento = item.DataMovimento,
                        EstornoTipoHistorico = item.TipoHistorico,
                        EstornoNrSequencia = item.NumeroSequencia
                    };

                    // Only a NaturezaReceita longer than 8 characters sets
                    // CodigoEspecificacaoReceita, from its first 8 characters, so "123456789"
                    // gives 12345678. A shorter one leaves the default, and non-digit characters
                    // make Convert.ToInt32 throw.
                    if (item.NaturezaReceita.Length > 8)
                    {
                        diarioArrecadacaoDTO.CodigoEspecificacaoReceita = Convert.ToInt32(item.NaturezaReceita.Substring(0, 8));
                    }

                    // A row with any TipoValor other than 1, 2, 3 or 9 adds no DTO of its own; a
                    // TipoValor 4 row enters only through its TipoValor 1 sibling.
                    switch (item.TipoValor)
                    {
                        case 1: // 1: Pgto | 4: Juros Mora Imob | 8: MultaImob
                            var diarioArrecadacaoAR = ObterDiarioArrecadacaoPorTipoValorAR(4, listaDiarioArrecadacaoAR, diarioArrecadacaoDTO, item.NaturezaReceita);
                            if (diarioArrecadacaoAR != null)
                            {
                                // Worked example: principal 100 plus a TipoValor 4 sibling of 5
                                // makes 105, and a discount of 2 then brings it to 103, which
                                // becomes ValorCreditoTributario.
                                item.ValorOperacao = item.ValorOperacao + diarioArrecadacaoAR.ValorOperacao;
                            }

                            if (item.ValorDesconto > 0)
                                item.ValorOperacao = item.ValorOperacao - item.ValorDesconto;

                            // Operation 12 gets PagamentoPrincipal and operation 22 gets
                            // DacaoPagamentoPrincipal; both carry the combined value worked out
                            // above.
                            if (item.TipoOperacao == 12)//Pagamento introduz o movimento IA
                                lstDiarioArrecadacaoDTO.Add(ObterDiarioArrecadacao(diarioArrecadacaoDTO, item, TipoArrecadacao.PagamentoPrincipal));
                            else//Reabertura de Pagamento introduz o movimento AR
                                lstDiarioArrecadacaoDTO.Add(ObterDiarioArrecadacao(diarioArrecadacaoDTO, item, TipoArrecadacao.DacaoPagamentoPrincipal));
                            break;
                        case 2: // 2: PgtMaior | 3: Juros Mora Imob | 7: MultaImob ;
                            // The TipoValor 3 sibling's value is folded into this row, so the
                            // later TipoValor 3 row must not be added again.
                            var diarioArrecadacaoARTipoValor = ObterDiarioArrecadacaoPorTipoValorAR(3, listaDiarioArrecadacaoAR, diarioArrecadacaoDTO, item.NaturezaReceita);
                            if (diarioArrecadacaoARTipoValor != null)
                            {
                                item.ValorOperacao = item.ValorOperacao + diarioArrecadacaoARTipoValor.ValorOperacao;
                            }

                            lstDiarioArrecadacaoDTO.Add(ObterDiarioArrecadacao(diarioArrecadacaoDTO, item, TipoArrecadacao.MultaJuros));
                            break;
                        case 3: // 3: Juros Mora Imob | 7: MultaImob
                            // A TipoValor 3 row stands alone only when it has no TipoValor 2
                            // sibling; otherwise its value is already inside the TipoValor 2 DTO.
                            if (ObterDiarioArrecadacaoPorTipoValorAR(2, listaDiarioArrecadacaoAR, diarioArrecadacaoDTO, item.NaturezaReceita) == null)
                            {
                                lstDiarioArrecadacaoDTO.Add(ObterDiarioArrecadacao(diarioArrecadacaoDTO, item, TipoArrecadacao.MultaJuros));
                            }
                            break;
                        // TipoValor 9 maps to PagamentoMaior with its own ValorOperacao and no
                        // sibling lookup.
                        case 9: // 9: DespachoAreaPrivb
                            lstDiarioArrecadacaoDTO.Add(ObterDiarioArrecadacao(diarioArrecadacaoDTO, item, TipoArrecadacao.PagamentoMaior));
                            break;
                    }
                }
            }

           // Grouping merges DTOs that share every key field and assigns the sequential codes.
           return Agrupamento(lstDiarioArrecadacaoDTO);
        }

        /// <summary>
        /// Siblings must share the nosso numero, the three launch-history keys and the same
        /// NaturezaReceita text; only the first match is returned, and null when none exists.
        /// </summary>
        private DiarioArrecadacaoARDTO ObterDiarioArrecadacaoPorTipoValorAR(int tipoValor, IEnumerable<DiarioArrecadacaoARDTO> listaDiarioArrecadacaoAR, DiarioArrecadacaoDTO diarioDTO, string naturezaReceita)
        {
            var diarioArrecadacaoAR = listaDiarioArrecadacaoAR.Where(w =>
                                            w.NossoNumero == diarioDTO.LancNossoNumero &&
                                            w.DataMovimentoHistoricoLancamento == diarioDTO.LancDataMovimento &&
                                            w.TipoHistoricoHistoricoLancamento == diarioDTO.LancTipoHistorico &&
                                            w.NumeroSequenciaHistoricoLancamento == diarioDTO.LancNrSequencia &&
                                            w.NaturezaReceita == naturezaReceita &&
                                            w.TipoValor == tipoValor).FirstOrDefault();
            return diarioArrecadacaoAR;
        }

        /// <summary>
        /// Merges DTOs that share all 14 key fields. Each group's fields come from its first DTO,
        /// except ValorCreditoTributario, ValorOperacaoCU and ValorDescontoCU, which are summed, so
        /// two DTOs of 40 and 60 with the same key become one DTO of 100.
        /// </summary>
        private IList<DiarioArrecadacaoDTO> Agrupamento(IList<DiarioArrecadacaoDTO> listaDiarioArrecadacaoDTO)
        {
            // A null or empty list comes back unchanged, and no code is requested from the
            // repository.
            if(listaDiarioArrecadacaoDTO == null || listaDiarioArrecadacaoDTO.Count == 0)
            {
                return listaDiarioArrecadacaoDTO;
            }

            // The sequence year comes from the first DTO only, and every group takes its code from
            // that one year's sequence.
            var anoCodigoSequencial = listaDiarioArrecadacaoDTO.FirstOrDefault().AnoCodigoSequencial;
            long codigoSequencial = ObtemProximoCodigoDiarioArrecadacao(anoCodigoSequencial);

            // ToList runs the Select once, so each group gets one pre-incremented code, in the
            // order in which groups first appear.
            return listaDiarioArrecadacaoDTO.GroupBy(g => new {
                g.AnoCodigoSequencial,
                g.DataOperacao,
                g.TipoArrecadacao,
                g.CodigoEspecificacaoReceita,
                g.LancNossoNumero,
                g.LancDataMovimento,
                g.LancTipoHistorico,
                g.LancNrSequencia,
                g.LancCodigoTipoCredito,
                g.LancCodigoOperacao,
                g.EstornoNossoNumero,
                g.EstornoDataMovimento,
                g.EstornoTipoHistorico,
                g.EstornoNrSequencia
            }).Select(c=> new DiarioArrecadacaoDTO()
            {
                AnoCodigoSequencial = c.First().AnoCodigoSequencial,
                CodigoSequencial = ++codigoSequencial,
                DataOperacao = c.First().DataOperacao,
                LancCodigoOperacao = c.First().LancCodigoOperacao,
                LancCodigoTipoCredito = c.First().LancCodigoTipoCredito,
                LancDataMovimento = c.First().LancDataMovimento,
                LancNossoNumero = c.First().LancNossoNumero,
                LancNrSequencia = c.First().LancNrSequencia,
                LancTipoHistorico = c.First().LancTipoHistorico,
                TipoArrecadacao = c.First().TipoArrecadacao,
                CodigoEspecificacaoReceita = c.First().CodigoEspecificacaoReceita,
                EstornoDataMovimento = c.First().EstornoDataMovimento,
                EstornoNossoNumero = c.First().EstornoNossoNumero,
                EstornoNrSequencia = c.First().EstornoNrSequencia,
                EstornoTipoHistorico = c.First().EstornoTipoHistorico,
                ValorCreditoTributario = c.Sum(x=> x.ValorCreditoTributario),
                NaturezaReceitaCU = c.First().NaturezaReceitaCU,
                NossoNumeroCU = c.First().NossoNumeroCU,
                ParcelaCU = c.First().ParcelaCU,
                ParcelaFinal = c.First().ParcelaFinal,
                ParcelaInicial = c.First().ParcelaInicial,
                TipoHistoricoCU = c.First().TipoHistoricoCU,
                TipoOperacaoCU = c.First().TipoOperacaoCU,
                TipoValorCU = c.First().TipoValorCU,
                DataMovimentoCU = c.First().DataMovimentoCU,
                NumeroSequenciaCU = c.First().NumeroSequenciaCU,
                SituacaoParcelaCU = c.First().SituacaoParcelaCU,
                ValorOperacaoCU = c.Sum(x=>x.ValorOperacaoCU),
                ValorDescontoCU = c.Sum(x=>x.ValorDescontoCU)
            }).ToList();
        }

        /// <summary>
        /// Sets the type and value on the DTO passed in and returns that same instance. Each loop
        /// pass in ConverterParaDadosIA creates a fresh DTO, so the list never holds one instance
        /// twice.
        /// </summary>
        private DiarioArrecadacaoDTO ObterDiarioArrecadacao(DiarioArrecadacaoDTO diarioDTO, DiarioArrecadacaoARDTO diarioAR, TipoArrecadacao tipoArrecadacao)
        {
            diarioDTO.TipoArrecadacao = (short)tipoArrecadacao;
            diarioDTO.ValorCreditoTributario = diarioAR.ValorOperacao;

            return diarioDTO;
        }

        /// <summary>
        /// Fetches all raw rows between the bimester's first and last dates from the DAO.
        /// </summary>
        private IEnumerable<DiarioArrecadacaoARDTO> ObterListaDiarioArrecadacaoAR(Bimestre bimestre)
        {
            IEnumerable<DiarioArrecadacaoARDTO> ListaPagamentoARDTO = new List<DiarioArrecadacaoARDTO>();
            ListaPagamentoARDTO = diarioArrecadacaoDAO.ObterDiarioArrecadacao(bimestre.DataInicial, bimestre.DataFinal);
            return ListaPagamentoARDTO;
        }

        /// <summary>
        /// Saves each message with a nosso numero of 0. Unlike the other message helpers there is
        /// no catch here, so a repository failure reaches TransmitirDiarioArrecadacao.
        /// </summary>
        private void SalvarAlterar(IEnumerable<MensagemRetornoDiarioArrecadacao> mensagensRetorno)
        {
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                foreach (var item in mensagensRetorno)
                {
                    repositorio.AtualizarMensagemRetorno(item, 0);
                }
            }
        }

        /// <summary>
        /// Any status other than OK, compared case-insensitively, throws with the response's
        /// message as the inner exception. Otherwise each data item is matched to a lot entry whose
        /// ID text equals the item's Chave. A missing entry, a null Valor or a non-numeric codigo
        /// on an error item ends in an exception.
        /// </summary>
        private IEnumerable<MensagemRetornoDiarioArrecadacao> TratarRetorno(RetornoTCE retorno, ref LoteDiarioArrecadacao lote)
        {
            var mensagensRetorno = new List<MensagemRetornoDiarioArrecadacao>();
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        // mensagem and codigo are read by reflection with case-sensitive names; if
                        // Valor lacks either property, GetProperty returns null and the call
                        // throws.
                        var codigoErro = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        var codigoRetorno = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();

                        // A diary counts as accepted when the message is "OK" or the code says it
                        // is already registered. Anything else becomes Erro and gets a stored
                        // message.
                        if (codigoErro.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigoRetorno == DIARIO_JA_CADASTRADO)
                        {
                            // The lot comes in by ref, but only the situation of its entries
                            // changes here; the reference itself is never replaced.
                            lote.Diarios.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault().AlterarSituacaoEnvio(SituacaoEnvio.Enviado);
                        }
                        else
                        {
                            var diario = lote.Diarios.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            diario.AlterarSituacaoEnvio(SituacaoEnvio.Erro);
                            // The stored error keeps the lot's year and bimester, the launch and
                            // diary codes, the response text, the current time and the codigo
                            // parsed as a long.
                            mensagensRetorno.Add(new MensagemRetornoDiarioArrecadacao(
                                                    lote.Ano,
                                                    lote.Bimestre,
                                                    diario.LancamentoCreditoTributario.AnoLancamento,
                                                    diario.LancamentoCreditoTributario.CodigoLancamento,
                                                    diario.AnoCodigoSequencial,
                                                    diario.CodigoSequencial,
                                                    diario.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte,
                                                    diario.LancamentoCreditoTributario?.Cadastro?.CodTipoCadastro ?? 0,
                                                    diario.LancamentoCreditoTributario?.Cadastro?.NrInscricaoImobiliaria,
                                                    DateTime.Now,
                                                    codigoErro,
                                                    Int64.Parse(codigoRetorno)));
                        }
                    }
                }
            }
            else
            {
                throw new Exception("Erro ao enviar arquivo de diário de arrecadação", new Exception(retorno.Mensagem));
            }
            return mensagensRetorno;
        }

        /// <summary>
        /// Removes stored messages matching the given keys; a null nosso numero is passed as 0, and
        /// a repository failure is swallowed after the transaction is cancelled.
        /// </summary>
        private void RemoverMensagemRetornoDiarioArrecadacao(short ano, short bimestre, short anoLancamento, long codigoLancamento, string nrInscricaoImobiliaria, string nrMatriculaContribuinte, long? nossoNumero)
        {
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    repositorio.RemoverMensagemRetornoDiarioArrecadacao(ano, bimestre, anoLancamento, codigoLancamento, nrInscricaoImobiliaria, nrMatriculaContribuinte, nossoNumero.GetValueOrDefault());
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Entries already Enviado are filtered out first. If none remain, one synthetic OK
        /// response with no data comes back and the transmitter is not called.
        /// </summary>
        private IList<RetornoTCE> Transmitir(LoteDiarioArrecadacao lote, int qtdLoteEmEscala)
        {
            var diarioArrecadacao = ConverterParaDadosEnvio(lote.Diarios);

            if (diarioArrecadacao == null || diarioArrecadacao.Count() == 0)
            {
                return new List<RetornoTCE>() { new RetornoTCE() { Mensagem = "Não foram encontrados diários de arrecadação.", Status = "OK" } };
            }
            
            IList<RetornoTCE> retornos = new List<RetornoTCE>();
            // Worked example: 25 pending entries with qtdLoteEmEscala 10 give chunks of 10, 10 and
            // 5, so three calls. The value must be positive, because with 0 the start index never
            // advances.
            for (int iniciar = 0; iniciar < diarioArrecadacao.Count(); iniciar += qtdLoteEmEscala)
            {
                var registrosEmescada = diarioArrecadacao.Skip(iniciar).Take(qtdLoteEmEscala);
                var retorno = transmissor.Transmitir(lote.Ano, lote.Bimestre, registrosEmescada);
                retornos.Add(retorno);
            }

            return retornos;
        }

        /// <summary>
        /// Maps unsent entries to transmission records and returns null, not an empty list, when
        /// every entry is already Enviado; Transmitir checks for that case.
        /// </summary>
        private IEnumerable<DiarioArrecadacaoDadosEnvio> ConverterParaDadosEnvio(IEnumerable<DiarioArrecadacao> diariosArrecadacao)
        {
            List<DiarioArrecadacaoDadosEnvio> diariosDadosTransmissao = null;

            // Filtra diarios que ja foram tranmitidos com sucesso.
            diariosArrecadacao = diariosArrecadacao.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);
            if (diariosArrecadacao != null && diariosArrecadacao.Count() > 0 )
            {
                diariosDadosTransmissao = new List<DiarioArrecadacaoDadosEnvio>();
            }

            // When nothing is pending, this loop does not run, so the null list is never used.
            foreach (var diario in diariosArrecadacao)
            {
                // Id carries the entry ID cast to int; TratarRetorno later matches response items
                // to entries by the text of that ID.
                diariosDadosTransmissao.Add(new DiarioArrecadacaoDadosEnvio()
                {
                    Id = (int)diario.ID,
                    AnoCodigoSequencial = diario.AnoCodigoSequencial,
                    CodigoSequencial = diario.CodigoSequencial.ToString(),
                    DataOperacao = diario.DataOperacao,
                    TipoArrecadacao = diario.TipoArrecadacao,
                    CodigoEspecificacaoReceita = diario.CodigoEspecificacaoReceita,
                    AnoLancamento = diario.LancamentoCreditoTributario.AnoLancamento,
                    CodigoLancamento = diario.LancamentoCreditoTributario.CodigoLancamento.ToString(),
                    ValorCreditoTributario = diario.ValorCreditoTributario
                });
            }

            return diariosDadosTransmissao;
        }

        /// <summary>
        /// Loads every lot and keeps the first whose year and bimester number match. With null DTOs
        /// it returns that lot, or null, without merging or saving. Otherwise it merges the DTOs
        /// into the existing lot or creates a new one, and always saves the result.
        /// </summary>
        public LoteDiarioArrecadacao ObterLoteDiarioArrecadacao(Bimestre bimestre, IEnumerable<DiarioArrecadacaoDTO> diarioArrecadacaoNaoProcessados)
        {
            LoteDiarioArrecadacao lote = null;
            using (var repositorio = new LoteDiarioArrecadacaoRepositorio())
            {
                try
                {
                    lote = repositorio.ObterTodos().OfType<LoteDiarioArrecadacao>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero).FirstOrDefault();
                    if (lote != null)
                    {
                        var diarios = lote.Diarios;
                    }

                    // The report path relies on this early return to read the lot without altering
                    // or saving it.
                    if (diarioArrecadacaoNaoProcessados == null)
                    {
                        return lote;
                    }

                    if (lote != null)
                    {
                        // Updates the existing lot's entries in place; entries already sent stay
                        // as they are.
                        AdicionarDiarioArrecadacaoNaoTransmitidos(bimestre, lote, diarioArrecadacaoNaoProcessados);
                    }
                    else
                    {
                        lote = CriarLote(bimestre, diarioArrecadacaoNaoProcessados);
                    }
                }
                catch (Exception Ex)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote de diário de arrecadação.", Ex);
                }
            }

            // The save runs after the read repository is disposed and uses its own repository
            // instance and transaction.
            SalvarAlterar(lote);

            return lote;
        }

        /// <summary>
        /// Loads every credit launch of the bimester once, then resolves each DTO against it. A
        /// NegocioException for a single DTO records a message and skips only that DTO; any other
        /// exception aborts the whole merge and is wrapped.
        /// </summary>
        private void AdicionarDiarioArrecadacaoNaoTransmitidos(Bimestre bimestre, LoteDiarioArrecadacao lote,
            IEnumerable<DiarioArrecadacaoDTO> diarioArrecadacaoNaoProcessados)
        {
            try
            {
                var lancamentoCreditoTributarioServico = new LancamentoCreditoTributarioServico();
                var listaLancamentoCreditoTributario = lancamentoCreditoTributarioServico.ObterListaTodosLancamentoCreditoTributario(bimestre);


                foreach (var diarioArrecadacaoNaoProcessado in diarioArrecadacaoNaoProcessados)
                {
                    var lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre, diarioArrecadacaoNaoProcessado, lancamentoCreditoTributarioServico, listaLancamentoCreditoTributario);
                    try
                    {
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, diarioArrecadacaoNaoProcessado);

                        // An entry counts as the same diary when its revenue code, collection
                        // type, operation date, launch history keys and all four reversal keys
                        // match.
                        var diarioArrecadacao = lote.Diarios
							.FirstOrDefault(c => c.CodigoEspecificacaoReceita == diarioArrecadacaoNaoProcessado.CodigoEspecificacaoReceita
												&& c.TipoArrecadacao == diarioArrecadacaoNaoProcessado.TipoArrecadacao
												&& c.DataOperacao == diarioArrecadacaoNaoProcessado.DataOperacao
												&& c.LancamentoCreditoTributario.DataMovimento == lancamentoCreditoTributario.DataMovimento
												&& c.LancamentoCreditoTributario.TipoHistorico == lancamentoCreditoTributario.TipoHistorico
												&& c.LancamentoCreditoTributario.NrSequencia == lancamentoCreditoTributario.NrSequencia
												&& c.EstornoNossoNumero == diarioArrecadacaoNaoProcessado.EstornoNossoNumero
												&& c.EstornoDataMovimento == diarioArrecadacaoNaoProcessado.EstornoDataMovimento
												&& c.EstornoTipoHistorico == diarioArrecadacaoNaoProcessado.EstornoTipoHistorico
												&& c.EstornoNrSequencia == diarioArrecadacaoNaoProcessado.EstornoNrSequencia);

                        // Entries already sent are left untouched even if the new data differs, so
                        // a value computed in this run never overwrites a transmitted one.
                        if (diarioArrecadacao?.SituacaoEnvio == SituacaoEnvio.Enviado)
                        {
							continue;
						}

						var diarioArrecadacaoPopulado = PopularDiarioArrecadacao(diarioArrecadacaoNaoProcessado, lancamentoCreditoTributario);

						// A new entry is added whole. A matching unsent entry is removed,
						// overwritten field by field and added back, so its value is replaced, not
						// summed.
						if (diarioArrecadacao == null)
                        {
                            lote.AdicionarDiarioArrecadacao(diarioArrecadacaoPopulado);
                        }
                        else
                        {
                            lote.RemoverDiarioArrecadacao(diarioArrecadacao);
                            diarioArrecadacao.AnoCodigoSequencial = diarioArrecadacaoNaoProcessado.AnoCodigoSequencial;
                            // The entry takes the sequential code just assigned by Agrupamento in
                            // this run, replacing any code it had before.
                            diarioArrecadacao.CodigoSequencial = diarioArrecadacaoNaoProcessado.CodigoSequencial;
                            diarioArrecadacao.DataOperacao = diarioArrecadacaoNaoProcessado.DataOperacao;
                            diarioArrecadacao.TipoArrecadacao = diarioArrecadacaoNaoProcessado.TipoArrecadacao;
                            diarioArrecadacao.CodigoEspecificacaoReceita = diarioArrecadacaoNaoProcessado.CodigoEspecificacaoReceita;
                            diarioArrecadacao.ValorCreditoTributario = diarioArrecadacaoNaoProcessado.ValorCreditoTributario;
                            diarioArrecadacao.LancamentoCreditoTributario = lancamentoCreditoTributario;
                            diarioArrecadacao.EstornoDataMovimento = diarioArrecadacaoNaoProcessado.EstornoDataMovimento;
                            diarioArrecadacao.EstornoTipoHistorico = diarioArrecadacaoNaoProcessado.EstornoTipoHistorico;
                            diarioArrecadacao.EstornoNrSequencia = diarioArrecadacaoNaoProcessado.EstornoNrSequencia;
                            diarioArrecadacao.EstornoNossoNumero = diarioArrecadacaoNaoProcessado.EstornoNossoNumero;
                            // The entry's CU reversal fields are filled from the DTO's plain CU
                            // movement fields, the same mapping PopularDiarioArrecadacao uses for
                            // new entries.
                            diarioArrecadacao.EstornoDataMovimentoCU = diarioArrecadacaoNaoProcessado.DataMovimentoCU;
                            diarioArrecadacao.EstornoTipoHistoricoCU = diarioArrecadacaoNaoProcessado.TipoHistoricoCU;
                            diarioArrecadacao.EstornoNrSequenciaCU = diarioArrecadacaoNaoProcessado.NumeroSequenciaCU;
                            diarioArrecadacao.EstornoNossoNumeroCU = diarioArrecadacaoNaoProcessado.NossoNumeroCU;
                            lote.AdicionarDiarioArrecadacao(diarioArrecadacao);
                        }
                    }
                    catch (NegocioException ne)
                    {
                        // With a launch found, the message carries its codes and contributor data;
                        // Contribuinte is read without a null check. Without a launch, zeros are
                        // stored and the DTO's LancNossoNumero goes to the repository as the nosso
                        // numero.
                        if (lancamentoCreditoTributario != null)
                        {
                            RegistrarMensagemDiarioArrecadacao(bimestre, lancamentoCreditoTributario.AnoLancamento, lancamentoCreditoTributario.CodigoLancamento,
                                diarioArrecadacaoNaoProcessado.AnoCodigoSequencial, diarioArrecadacaoNaoProcessado.CodigoSequencial, lancamentoCreditoTributario.Contribuinte.NrMatriculaContribuinte,
                                lancamentoCreditoTributario.Cadastro?.CodTipoCadastro ?? 0, lancamentoCreditoTributario.Cadastro?.NrInscricaoImobiliaria, ne);
                        }
                        else
                        {
                            RegistrarMensagemDiarioArrecadacao(bimestre, 0, 0, diarioArrecadacaoNaoProcessado.AnoCodigoSequencial,
                                diarioArrecadacaoNaoProcessado.CodigoSequencial, null, 0, null, ne,
                                0, diarioArrecadacaoNaoProcessado.LancNossoNumero);
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                throw new Exception("Ocorreu uma falha ao adicionar lançamento de credito tributario não transmitidos no lote.", Ex);
            }
        }

        /// <summary>
        /// Builds a new domain entry from the DTO and the launch; the DTO's CU movement fields fill
        /// the entry's CU reversal parameters.
        /// </summary>
        private DiarioArrecadacao PopularDiarioArrecadacao(DiarioArrecadacaoDTO diarioArrecadacaoNaoProcessado, LancamentoCreditoTributario lancamentoCreditoTributario)
        {
            return new DiarioArrecadacao(
                diarioArrecadacaoNaoProcessado.AnoCodigoSequencial,
                diarioArrecadacaoNaoProcessado.CodigoSequencial,
                diarioArrecadacaoNaoProcessado.DataOperacao,
                diarioArrecadacaoNaoProcessado.TipoArrecadacao,
                diarioArrecadacaoNaoProcessado.CodigoEspecificacaoReceita,
                lancamentoCreditoTributario,
                diarioArrecadacaoNaoProcessado.ValorCreditoTributario,
                diarioArrecadacaoNaoProcessado.EstornoDataMovimento,
                diarioArrecadacaoNaoProcessado.EstornoTipoHistorico,
                diarioArrecadacaoNaoProcessado.EstornoNrSequencia,
                diarioArrecadacaoNaoProcessado.EstornoNossoNumero,
                diarioArrecadacaoNaoProcessado.DataMovimentoCU,
                diarioArrecadacaoNaoProcessado.TipoHistoricoCU,
                diarioArrecadacaoNaoProcessado.NumeroSequenciaCU,
                diarioArrecadacaoNaoProcessado.NossoNumeroCU
                );
        }

        /// <summary>
        /// Looks the launch up in the preloaded list by credit type, operation code, movement date,
        /// history type, sequence and nosso numero. A null result is turned into a NegocioException
        /// by EhValidoLancamentoCreditoTributario.
        /// </summary>
        private LancamentoCreditoTributario ObterLancamentoCreditoTributario(Bimestre bimestre, DiarioArrecadacaoDTO diarioArrecadacaoNaoProcessado,
            LancamentoCreditoTributarioServico lancamentoCreditoTributarioServico, IList<LancamentoCreditoTributario> listaLancamentoCreditosTributarios)
        {
            return lancamentoCreditoTributarioServico.ObterLancamentoCreditoTributarioPeloChave(bimestre, diarioArrecadacaoNaoProcessado.LancCodigoTipoCredito,
                diarioArrecadacaoNaoProcessado.LancCodigoOperacao, diarioArrecadacaoNaoProcessado.LancDataMovimento, diarioArrecadacaoNaoProcessado.LancTipoHistorico,
                diarioArrecadacaoNaoProcessado.LancNrSequencia, diarioArrecadacaoNaoProcessado.LancNossoNumero, listaLancamentoCreditosTributarios);
        }

        /// <summary>
        /// Creates a lot for the start year and bimester number, both cast to short, and adds each
        /// DTO whose launch is found. A DTO whose launch is missing gets a stored message instead
        /// of an entry.
        /// </summary>
        private LoteDiarioArrecadacao CriarLote(Bimestre bimestre, IEnumerable<DiarioArrecadacaoDTO> diarioArrecadacaoNaoProcessados)
        {
            try
            {
                var lote = new LoteDiarioArrecadacao((short)bimestre.DataInicial.Year, (short)bimestre.Numero);

                var lancamentoCreditoTributarioServico = new LancamentoCreditoTributarioServico();
                var listaLancamentoCreditoTributario = lancamentoCreditoTributarioServico.ObterListaTodosLancamentoCreditoTributario(bimestre);

                foreach (var diarioArrecadacaoNaoProcessado in diarioArrecadacaoNaoProcessados)
                {
                    var lancamentoCreditoTributario = ObterLancamentoCreditoTributario(bimestre, diarioArrecadacaoNaoProcessado, lancamentoCreditoTributarioServico, listaLancamentoCreditoTributario);
                    try
                    {
                        EhValidoLancamentoCreditoTributario(lancamentoCreditoTributario, diarioArrecadacaoNaoProcessado);

                        var diarioArrecadacao = PopularDiarioArrecadacao(diarioArrecadacaoNaoProcessado, lancamentoCreditoTributario);

                        lote.AdicionarDiarioArrecadacao(diarioArrecadacao);
                    }
                    catch (NegocioException ne)
                    {
                        if (lancamentoCreditoTributario != null)
                        {
                            RegistrarMensagemDiarioArrecadacao(bimestre, lancamentoCreditoTributario.AnoLancamento, lancamentoCreditoTributario.CodigoLancamento, diarioArrecadacaoNaoProcessado.AnoCodigoSequencial,
                                diarioArrecadacaoNaoProcessado.CodigoSequencial, lancamentoCreditoTributario.Contribuinte.NrMatriculaContribuinte, lancamentoCreditoTributario.Cadastro?.CodTipoCadastro ?? 0,
                                lancamentoCreditoTributario.Cadastro?.NrInscricaoImobiliaria, ne);
                        }
                        else
                        {
                            // Unlike the merge path, this branch passes no nosso numero, so the
                            // message is saved with 0.
                            RegistrarMensagemDiarioArrecadacao(bimestre, 0, 0, diarioArrecadacaoNaoProcessado.AnoCodigoSequencial, diarioArrecadacaoNaoProcessado.CodigoSequencial, null,
                                0, null, ne);
                        }
                    }
                }

                return lote;
            }
            catch (Exception Ex)
            {
                throw new Exception("Não foi possível criar novo lote do diario de arrecadação.", Ex);
            }
        }

        /// <summary>
        /// Throws a NegocioException naming the launch keys with the NN, NS, DTM and TPH labels;
        /// the date is written as dd/MM/yyyy. A found launch passes silently.
        /// </summary>
        private void EhValidoLancamentoCreditoTributario(LancamentoCreditoTributario lancamentoCreditoTributario, DiarioArrecadacaoDTO baixaNaoProcessado)
        {
            if (lancamentoCreditoTributario == null)
            {
                throw new NegocioException(String.Format("Lançamento não encontrado. NN: {0} / NS: {1} / DTM: {2} / TPH: {3}",
                    baixaNaoProcessado.LancNossoNumero, baixaNaoProcessado.LancNrSequencia, baixaNaoProcessado.LancDataMovimento.ToString("dd/MM/yyyy"), baixaNaoProcessado.LancTipoHistorico));
            }
        }

        /// <summary>
        /// Stores a validation message built from the exception text with the current time. A
        /// repository failure cancels the transaction and is swallowed, so the merge continues with
        /// the next DTO.
        /// </summary>
        private void RegistrarMensagemDiarioArrecadacao(Bimestre bimestre, short anoLancamento, long codigoLancamento,
            short anoLancamentoDiario, long codigoLancamentoDiario, string nrMatriculaContribuinte, short codTipoCadastro, string nrInscricaoImobiliaria, NegocioException ne, long codigoRetornoTCE = 0, long nossoNumero = 0)
        {
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    var mensagem = new MensagemRetornoDiarioArrecadacao((short)bimestre.DataInicial.Year, (short)bimestre.Numero,
                        anoLancamento, codigoLancamento, anoLancamentoDiario, codigoLancamentoDiario,
                        nrMatriculaContribuinte, codTipoCadastro, nrInscricaoImobiliaria, DateTime.Now, ne.Message);

                    repositorio.AtualizarMensagemRetorno(mensagem, nossoNumero);
                }
                catch (Exception Ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Inserts or updates the lot. A failure cancels the transaction and is rethrown wrapped,
        /// unlike the message helpers, so a failed lot save stops the calling flow.
        /// </summary>
        private void SalvarAlterar(LoteDiarioArrecadacao lote)
        {
            using (var repositorio = new LoteDiarioArrecadacaoRepositorio())
            {
                try
                {
                    repositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote de diario de arrecadação.", ex);
                }
            }
        }

        /// <summary>
        /// Clears the bimester's stored messages; a failure cancels the transaction and is
        /// swallowed, so transmission still goes ahead.
        /// </summary>
        private void LimparMensagemRetornoDiarioArrecadacao(Bimestre bimestre)
        {
            using (var repositorio = new MensagemRetornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    repositorio.LimparMensagemRetornoDiarioArrecadacao(bimestre);
                }
                catch (Exception ex)
                {
                    repositorio.CancelarTransacao();
                }
            }
        }
    }
}
