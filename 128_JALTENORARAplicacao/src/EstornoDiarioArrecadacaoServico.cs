/*
 * Builds the daily collection reversals (estornos do diário de arrecadação) of one bimestre, sends
 * them to the TCE SC and records the outcome. TransmitirEstornoDiarioArrecadacao runs the flow in
 * order. It clears earlier return messages, reads the bimestre's raw reversals from the DAO and
 * groups them into DTOs. It then merges them into the stored lote for that year and bimestre,
 * sends the entries not yet Enviado in batches, and saves each entry's situation plus an error
 * message for each rejection. CriarArquivoRetorno reads the same stored lote and messages to write
 * a text report, and only the parameters, DAO and transmitter built in the constructor are shared
 * between calls.
 */
namespace JALTENOR.AR.Aplicacao
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Text;
    using JALTENOR.AR.Aplicacao.Utilidades;
    using JALTENOR.AR.DAL;
    using JALTENOR.AR.Dominio;
    using JALTENOR.AR.Repositorio;
    using JALTENOR.AR.Transmissao;
    using JALTENOR.AR.Transmissao.Entidades;

    /// <summary>
    /// Constructing an instance loads system parameters and decrypts the stored password, so the
    /// parameter store must be reachable before any method is called.
    /// </summary>
    public class EstornoDiarioArrecadacaoServico
    {
        #region Variáveis
        /// <summary>
        /// Loaded once in the constructor; only the Usuario, Senha and UGMunicipio entries are read
        /// from it.
        /// </summary>
        private IEnumerable<ParametroSistema> parametros;
        /// <summary>
        /// Client that sends each batch, built from the municipality code, the user and the
        /// decrypted password; only Transmitir uses it.
        /// </summary>
        private EstornoDiarioArrecadacaTransmissor transmissor;
        /// <summary>
        /// Source of the raw reversals read from the AR data for a date range.
        /// </summary>
        private EstornoDiarioArrecadacaoDAO estornoDiarioArrecadacaoDAO;
        /// <summary>
        /// Return code checked in TratarRetorno: an item carrying it is handled like an OK message,
        /// so the entry becomes Enviado and no error message is stored.
        /// </summary>
        private const string ESTORNO_JA_CADASTRADO = "2020085";
        #endregion

        /// <summary>
        /// Inicializa serviço de estorno diario de arrecadação
        /// </summary>
        public EstornoDiarioArrecadacaoServico()
        {
            // On a fresh instance the field is still null here, so the DAO is always created.
            if (estornoDiarioArrecadacaoDAO == null)
            {
                estornoDiarioArrecadacaoDAO = new EstornoDiarioArrecadacaoDAO();
            }


            // Identifiers handed to CarregarParametros; the keys read below are looked up in
            // whatever it returns.
            List<short> parametrosCarregar = new List<short> { 1, 2 };

            parametros = new ParametroSistemaIA().CarregarParametros(parametrosCarregar);

            if (transmissor == null)
            {
                // Keys are matched case-insensitively, and each of Usuario, Senha and UGMunicipio
                // must be present, because FirstOrDefault yields null for a missing key and
                // reading Valor from it would throw.
                var usuario = parametros
                .Where(p => p.Chave.Equals("Usuario", StringComparison.InvariantCultureIgnoreCase))
                .FirstOrDefault().Valor;
                var senha = parametros
                .Where(p => p.Chave.Equals("Senha", StringComparison.InvariantCultureIgnoreCase))
                .FirstOrDefault().Valor;
                var codigoMunicipio = parametros
                .Where(p => p.Chave.Equals("UGMunicipio", StringComparison.InvariantCultureIgnoreCase))
                .FirstOrDefault().Valor;
                // The stored password is decrypted before it reaches the transmitter, while the
                // user and municipality code are passed as stored.
                var criptografia = new Criptografia("");
                transmissor = new EstornoDiarioArrecadacaTransmissor(codigoMunicipio, usuario, criptografia.DescriptografarDados(senha));
            }
        }

        /// <summary>
        /// Transmitir estorno  do diário de arrecadação
        /// </summary>
        /// <param name="bimestre"></param>
        /// <param name="qtdLoteEmEscala"></param>
        /// <returns></returns>
        public IList<RetornoTCE> TransmitirEstornoDiarioArrecadacao(Bimestre bimestre, int qtdLoteEmEscala)
        {
            // Messages of the bimestre are wiped first so the messages saved below reflect only
            // this run; a failure here is swallowed by the helper and the run continues.
            LimparMensagemRetornoEstornoDiarioArrecadacao(bimestre);

            // Raw reversals whose dates fall between DataInicial and DataFinal are read, then
            // converted and grouped, each group receiving a new sequential code.
            var estornoARDTO = ObterListaEstornoDiarioArrecadacaoAR(bimestre);
            var estornoDiarios = ConverterParaDadosIA(estornoARDTO);
            // Loads or creates the stored lote for the bimestre, merges the new reversals into it
            // and saves it before anything is sent.
            var lote = ObterLoteEstornoDiarioArrecadacao(bimestre, estornoDiarios);
            // Yields one RetornoTCE per batch of at most qtdLoteEmEscala entries.
            var retorno = Transmitir(lote, qtdLoteEmEscala);
            foreach (var ret in retorno)
            {
                // Each batch result updates the situation of its entries in the same lote object.
                // The lote and the new error messages are saved after every batch, so earlier
                // batches stay recorded if a later TratarRetorno throws on a non-OK status.
                var msgsRet =  TratarRetorno(ret, ref lote);
                SalvarAlterar(lote);
                SalvarAlterar(msgsRet);
            }
            return retorno;
        }

        /// <summary>
        /// Cria arquivo de retorno dos estornos do estorno diário de arrecadação enviados ao TCE SC
        /// </summary>
        /// <param name="bimestre"></param>
        /// <param name="diretorioGeracaoArquivoRetornoTCE"></param>
        /// <param name="situacaoEnvio"></param>
        public void CriarArquivoRetorno(Bimestre bimestre, string diretorioGeracaoArquivoRetornoTCE, SituacaoEnvio situacaoEnvio)
        {
            try
            {
                // The root directory and the per-bimestre subfolder are created when missing, so
                // the report can be written on a first run.
                if (!Directory.Exists(diretorioGeracaoArquivoRetornoTCE))
                {
                    Directory.CreateDirectory(diretorioGeracaoArquivoRetornoTCE);
                }

                // Subfolder name is the year of DataInicial followed by the bimestre number padded
                // to two digits, so bimestre 3 gives a folder named with the year and then 03.
                string diretorio = string.Format("{0}\\{1}{2}", diretorioGeracaoArquivoRetornoTCE, bimestre.DataInicial.Year, (bimestre.Numero).ToString("D2"));

                if (!Directory.Exists(diretorio))
                {
                    Directory.CreateDirectory(diretorio);
                }

                // Only Enviado and Erro produce a file; any other situation leaves just the
                // created folders.
                if (situacaoEnvio == SituacaoEnvio.Enviado)
                {
                    // The file name carries the current local time, so each run writes a new file
                    // instead of overwriting an earlier report.
                    StreamWriter stream = new StreamWriter($@"{diretorio}\EstornoDiarioArrecadacaoSucesso_{DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")}.txt");
                    StringBuilder builder = new StringBuilder();
                    builder.Append("**********************   ESTORNO DO DIÁRIO DE ARRECADAÇÃO ENVIADOS COM SUCESSO AO TCE SC   *********************");
                    stream.WriteLine(builder.ToString());
                    builder.Clear();
                    stream.WriteLine("  ");
                    builder.Clear();
                    builder.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    stream.WriteLine(builder.ToString());
                    builder.Clear();
                    stream.WriteLine("  ");
                    builder.Clear();
                    builder.Append("ANO_DIARIO.  COD_DIARIO.   NUM_MATRICULA_CONTRI.  NUM_INSCRICAO_IMOB.   DT_ESTORNO.   VL_ESTORNO");
                    stream.WriteLine(builder.ToString());
                    builder.Clear();

                    // Passing null only reads the stored lote, with no merging and no save. When
                    // the bimestre has no lote, the null-conditional leaves the list null and only
                    // the header lines are written.
                    var lote = ObterLoteEstornoDiarioArrecadacao(bimestre, null);
                    var estornosEnviadosSucesso = lote?.Estornos.Where(w => w.SituacaoEnvio == situacaoEnvio);

                    if (estornosEnviadosSucesso != null)
                    {
                        foreach (var estorno in estornosEnviadosSucesso)
                        {
                            // Columns are left-aligned to widths 14, 14, 23, 21 and 14 to line up
                            // under the header. A missing contributor gives an empty matrícula
                            // column and a missing cadastro an empty inscription column.
                            builder.AppendFormat("{0,-14}{1,-14}{2,-23}{3,-21}{4,-14}{5}",
                                 estorno.DiarioArrecadacao.AnoCodigoSequencial.ToString(),
                                 estorno.DiarioArrecadacao.CodigoSequencial,
                                 estorno.DiarioArrecadacao.LancamentoCreditoTributario?.Contribuinte?.NrMatriculaContribuinte.ToString(),
                                 estorno.DiarioArrecadacao.LancamentoCreditoTributario != null && estorno.DiarioArrecadacao.LancamentoCreditoTributario.Cadastro != null ? StringExtension.NrInscricaoImobiliariaFormatado(estorno.DiarioArrecadacao.LancamentoCreditoTributario.Cadastro.CodTipoCadastro, estorno.DiarioArrecadacao.LancamentoCreditoTributario.Cadastro.NrInscricaoImobiliaria.ToString()) : string.Empty,
                                 estorno.DataEstorno.ToString("dd/MM/yyyy"),
                                 estorno.ValorEstorno
                            );
                            stream.WriteLine(builder.ToString());
                            builder.Clear();
                        }
                    }
                    stream.Close();
                    stream.Dispose();
                }
                else if (situacaoEnvio == SituacaoEnvio.Erro)
                {
                    StreamWriter stream = new StreamWriter($@"{diretorio}\EstornoDiarioArrecadacaoFalhaEnvio_{DateTime.Now.ToString("dd-MM-yyyy hh-mm-ss")}.txt");
                    StringBuilder builder = new StringBuilder();
                    builder.Append("**********************    ESTORNO DO DIÁRIO DE ARRECADAÇÃO COM FALHA PARA ENVIO TCE SC   *********************");
                    stream.WriteLine(builder.ToString());
                    builder.Clear();
                    stream.WriteLine("  ");
                    builder.Clear();
                    builder.Append(string.Format("Bimestre: {0}/{1}", bimestre.Numero, bimestre.DataInicial.Year));
                    stream.WriteLine(builder.ToString());
                    builder.Clear();
                    stream.WriteLine("  ");
                    builder.Clear();
                    // This report lists the stored return messages rather than lote entries, so it
                    // covers TCE rejections as well as reversals whose diário was not found while
                    // the lote was built.
                    var mensagensRetorno = ObterMensagemRetornoEstornoDiarioArrecadacao(bimestre);
                    // The column header is written only when there is at least one message.
                    if (mensagensRetorno.Count > 0)
                    {
                        builder.Append("ANO_DIARIO.  COD_DIARIO.   COD_RETORNO_TCE   DESCRIÇÃO");
                        stream.WriteLine(builder.ToString());
                        builder.Clear();
                        foreach (var msg in mensagensRetorno)
                        {
                            // Widths here are 13, 14 and 18, and the description is written
                            // unpadded at the end of the line.
                            builder.AppendFormat("{0,-13}{1,-14}{2,-18}{3}",
                                 msg.AnoCodigoSequencialDiarioArrecadacao.ToString(),
                                 msg.CodigoSequencialDiarioArrecadacao.ToString(),
                                 msg.CodigoRetornoTCE,
                                 msg.Descricao
                            );
                            stream.WriteLine(builder.ToString());
                            builder.Clear();
                        }
                    }
                    stream.Close();
                    stream.Dispose();
                }
            }
            catch (Exception ex)
            {
                // Any failure while writing is rethrown as a plain Exception whose message ends
                // with the original message text.
                throw new Exception("Não foi possível gerar o arquivo de retorno do estorno do diário de arrecadação. Detalhes:" + ex.Message);
            }
        }

        /// <summary>
        /// Obtem as mensagens de retorno do TCE SC
        /// </summary>
        /// <param name="bimestre"></param>
        /// <returns></returns>
        private IList<MensagemRetornoEstornoDiarioArrecadacao> ObterMensagemRetornoEstornoDiarioArrecadacao(Bimestre bimestre)
        {
            // Starts as an empty list, so a failing query gives an empty result; the exception is
            // swallowed after CancelarTransacao is called.
            IList<MensagemRetornoEstornoDiarioArrecadacao> mensagensRetorno = new List<MensagemRetornoEstornoDiarioArrecadacao>();
            using (var estornoMensagemRetornoRepositorio = new MensagemRetornoEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    mensagensRetorno = estornoMensagemRetornoRepositorio.ObterPorBimestre(bimestre);
                }
                catch (Exception)
                {
                    estornoMensagemRetornoRepositorio.CancelarTransacao();
                }
            }
            return mensagensRetorno;
        }

        /// <summary>
        /// Converte para DTO externo
        /// </summary>
        /// <param name="listaEstornoDiarioARDTO"></param>
        private IList<EstornoDiarioArrecadacaoDTO> ConverterParaDadosIA(IEnumerable<EstornoDiarioArrecadacaoARDTO> listaEstornoDiarioARDTO)
        {
            // Maps each AR row field by field; NossoNumero is cast to long and copied into both
            // EstornoNossoNumero and EstornoNossoNumeroCU.
            IList<EstornoDiarioArrecadacaoDTO> estornoDiarioDTO = new List<EstornoDiarioArrecadacaoDTO>();
            foreach (var estornoARDTO in listaEstornoDiarioARDTO)
            {
                var estornoDiario = new EstornoDiarioArrecadacaoDTO();
                estornoDiario.EstornoDataMovimento = estornoARDTO.DataMovimentoHistoricoArrecadacao;
                estornoDiario.EstornoNrSequencia = estornoARDTO.NumeroSequenciaHistoricoArrecadacao;
                estornoDiario.EstornoTipoHistorico = estornoARDTO.TipoHistoricoHistoricoArrecadacao;
                estornoDiario.EstornoNossoNumero = (long)estornoARDTO.NossoNumero;
                estornoDiario.EstornoNossoNumeroCU = (long)estornoARDTO.NossoNumero;
                estornoDiario.DataEstorno = estornoARDTO.DataContabil;
                estornoDiario.ValorEstorno = estornoARDTO.ValorOperacao;
                estornoDiario.MotivoEstorno = estornoARDTO.DescricaoMotivoEstorno;
                estornoDiarioDTO.Add(estornoDiario);
            }
            // Rows sharing the same grouping key are then merged into one DTO.
            estornoDiarioDTO = Agrupamento(estornoDiarioDTO);
            return estornoDiarioDTO;
        }

        /// <summary>
        /// Faz o agrupamento dos estornos do diario de arrecadação
        /// </summary>
        /// <param name="listaEstornoDiarioDTO"></param>
        private IList<EstornoDiarioArrecadacaoDTO> Agrupamento(IList<EstornoDiarioArrecadacaoDTO> listaEstornoDiarioDTO)
        {

            // Null or empty input is returned as is, so no sequential code is fetched when there
            // is nothing to group.
            if (listaEstornoDiarioDTO == null || listaEstornoDiarioDTO.Count == 0)
            {
                return listaEstornoDiarioDTO;
            }

            // The repository value is pre-incremented for each group. If it returns 41, the first
            // group gets 42 and the second 43, assigned during ToList in the order each key first
            // appears.
            var codigoSequencial = ObtemProximoCodigoSequencialEstorno();
            // Key is reversal date, reason, nosso número, movement date, history type and sequence
            // number. Two rows with the same key and values 10.00 and 5.50 become one DTO with
            // ValorEstorno 15.50, taking its other fields from the first row.
            List<EstornoDiarioArrecadacaoDTO> retorno = listaEstornoDiarioDTO
                .GroupBy(g => new { g.DataEstorno, g.MotivoEstorno, g.EstornoNossoNumero, g.EstornoDataMovimento, g.EstornoTipoHistorico, g.EstornoNrSequencia })
                .Select(cl => new EstornoDiarioArrecadacaoDTO
                {
                    CodigoSequencial = ++codigoSequencial,
                    EstornoDataMovimento = cl.First().EstornoDataMovimento,
                    EstornoNossoNumero = cl.First().EstornoNossoNumero,
                    EstornoNrSequencia = cl.First().EstornoNrSequencia,
                    EstornoTipoHistorico = cl.First().EstornoTipoHistorico,
                    DataEstorno = cl.First().DataEstorno,
                    MotivoEstorno = cl.First().MotivoEstorno,
                    EstornoNossoNumeroCU = cl.First().EstornoNossoNumeroCU,
                    ValorEstorno = cl.Sum(c => c.ValorEstorno)
                }).ToList();
            return retorno;
        }

        /// <summary>
        /// Obtém próximo código sequencial da tabela de estorno do diário de arrecadação
        /// </summary>
        /// <returns></returns>
        private long ObtemProximoCodigoSequencialEstorno()
        {
            // The repository is opened and disposed just for this query.
            using (var estornoRepositorio = new EstornoDiarioArrecadacaoRepositorio())
            {
                return estornoRepositorio.ObtemProximoCodigoSequencialEstornoDiario();
            }
        }
        
        /// <summary>
        /// Obtem os estornos do diário de arrecadacao
        /// </summary>
        /// <param name="bimestre"></param>
        /// <returns></returns>
        private IEnumerable<EstornoDiarioArrecadacaoARDTO> ObterListaEstornoDiarioArrecadacaoAR(Bimestre bimestre)
        {
            IEnumerable<EstornoDiarioArrecadacaoARDTO> estornosARDTO = new List<EstornoDiarioArrecadacaoARDTO>();
            // The empty list assigned above is replaced by whatever the DAO returns for the
            // bimestre's start and end dates.
            estornosARDTO = estornoDiarioArrecadacaoDAO.ObterEstornoDiarioArrecadacaoAR(bimestre.DataInicial, bimestre.DataFinal);
            return estornosARDTO;
        }


        /// <summary>
        /// Salvas ou Atualiza mensagem de retorno para o estorno diário
        /// </summary>
        /// <param name="mensagensRetorno"></param>
        private void SalvarAlterar(IEnumerable<MensagemRetornoEstornoDiarioArrecadacao> mensagensRetorno)
        {
            // Every message is saved with nossoNumero 0 through one repository that is disposed
            // after the loop; an empty sequence saves nothing.
            using (var estornoMensagemRetornoRepositorio = new MensagemRetornoEstornoDiarioArrecadacaoRepositorio())
            {
                foreach (var msgRetorno in mensagensRetorno)
                {
                    estornoMensagemRetornoRepositorio.AtualizarMensagemRetorno(msgRetorno, 0L);
                }
            }
        }

        /// <summary>
        /// Trata o retorno de transmissão 
        /// </summary>
        /// <param name="retorno"></param>
        /// <param name="lote"></param>
        private IEnumerable<MensagemRetornoEstornoDiarioArrecadacao> TratarRetorno(RetornoTCE retorno, ref LoteEstornoDiarioArrecadacao lote)
        {

            List<MensagemRetornoEstornoDiarioArrecadacao> mensagensRetorno = new List<MensagemRetornoEstornoDiarioArrecadacao>();
            // Items are processed only for an OK status; any other status aborts with an exception
            // holding the TCE message as inner exception.
            if (retorno.Status.Equals("OK", StringComparison.InvariantCultureIgnoreCase))
            {
                // An OK result without Dados, such as the one Transmitir returns when nothing is
                // pending, changes no entry and yields an empty list.
                if (retorno.Dados != null && retorno.Dados.Count() > 0)
                {
                    foreach (var item in retorno.Dados)
                    {
                        // Each Valor is read by reflection through properties named mensagem and
                        // codigo. item.Chave is matched against the string form of each entry's
                        // ID, the same value sent as Id in ConverterParaDadosEnvio.
                        var mensagem = item.Valor?.GetType().GetProperty("mensagem").GetValue(item.Valor, null).ToString();
                        var codigo = item.Valor?.GetType().GetProperty("codigo").GetValue(item.Valor, null).ToString();
                        // A message of OK, compared case-insensitively, or the
                        // ESTORNO_JA_CADASTRADO code marks the entry Enviado; anything else marks
                        // it Erro and adds a message.
                        if (mensagem.Equals("OK", StringComparison.InvariantCultureIgnoreCase) || codigo == ESTORNO_JA_CADASTRADO)
                        {
                            lote.Estornos.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault().AlterarSituacaoEnvio(SituacaoEnvio.Enviado);

                        }
                        else
                        {
                            var estorno = lote.Estornos.Where(c => c.ID.ToString().Equals(item.Chave)).FirstOrDefault();
                            estorno.AlterarSituacaoEnvio(SituacaoEnvio.Erro);
                            // The message holds the lote's year and bimestre, the diário's year
                            // and code, the reversal's sequential code and value, and the current
                            // time. It also holds the TCE text and the TCE code parsed to long.
                            mensagensRetorno.Add(new MensagemRetornoEstornoDiarioArrecadacao(lote.Ano, lote.Bimestre, estorno.DiarioArrecadacao.AnoCodigoSequencial, estorno.DiarioArrecadacao.CodigoSequencial.ToString(), estorno.CodigoSequencialEstorno, estorno.ValorEstorno, DateTime.Now, mensagem, long.Parse(codigo)));
                        }
                    }
                }
            }
            else
            {
                throw new Exception("Erro ao enviar arquivo de estorno de diário de arrecadação.", new Exception(retorno.Mensagem));
            }
            return mensagensRetorno;
        }

        /// <summary>
        /// Remove mensagem do estorno do diario
        /// </summary>
        /// <param name="ano"></param>
        /// <param name="bimestre"></param>
        /// <param name="anoCodigoSequencialDiarioArrecadacao"></param>
        /// <param name="codigoSequencialDiarioArrecadacao"></param>
        /// <param name="nossoNumero"></param>
        private void RemoverMensagemRetornoEstornoDiarioArrecadacao(short ano, short bimestre, short anoCodigoSequencialDiarioArrecadacao, string codigoSequencialDiarioArrecadacao, long? nossoNumero)
        {
            using (var estornoMensagemRetornoRepositorio = new MensagemRetornoEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    // A null nossoNumero is passed as 0; a failure cancels the transaction and is
                    // not rethrown.
                    estornoMensagemRetornoRepositorio.RemoverMensagemRetornoEstornoDiarioArrecadacao(ano, bimestre, anoCodigoSequencialDiarioArrecadacao, codigoSequencialDiarioArrecadacao, nossoNumero.GetValueOrDefault());
                }
                catch (Exception)
                {
                    estornoMensagemRetornoRepositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Transmite o lote do estorno do diário de arrecadação 
        /// </summary>
        /// <param name="lote"></param>
        /// <param name="qtdLoteEmEscala"></param>
        /// <returns></returns>
        private IList<RetornoTCE> Transmitir(LoteEstornoDiarioArrecadacao lote, int qtdLoteEmEscala)
        {
            // Only entries not yet Enviado are converted, so a rerun resends Erro and unsent
            // entries and skips those already accepted.
            var estornosDiariosEnvio = ConverterParaDadosEnvio(lote.Estornos);
            if (estornosDiariosEnvio == null || estornosDiariosEnvio.Count() == 0)
            {
                // When nothing is pending the caller still receives one OK result, with this
                // message and no Dados.
                return new List<RetornoTCE> { new RetornoTCE() { Mensagem = "Não foram encontrados estornos de diário de arrecadação.", Status = "OK" } };
            }

            IList<RetornoTCE> ret = new List<RetornoTCE>();

            // Batches are cut with Skip and Take. With 25 pending entries and qtdLoteEmEscala 10,
            // i takes 0, 10 and 20, giving batches of 10, 10 and 5 and three results.
            for (int i = 0; i < estornosDiariosEnvio.Count(); i = i + (qtdLoteEmEscala))
            {
                var arrayAEnviar = estornosDiariosEnvio.Skip(i).Take(qtdLoteEmEscala);
                var retTCE = transmissor.Transmitir(lote.Ano, lote.Bimestre, arrayAEnviar);
                ret.Add(retTCE);
            }
            return ret;
        }

        /// <summary>
        /// Converte para entidade de envio para TCE SC
        /// </summary>
        /// <param name="estornoDiariosArrecadacao"></param>
        /// <returns></returns>
        private IEnumerable<EstornoDiarioArrecadacaoDadosEnvio> ConverterParaDadosEnvio(IEnumerable<EstornoDiarioArrecadacao> estornoDiariosArrecadacao)
        {
            List<EstornoDiarioArrecadacaoDadosEnvio> dadosEnvio = null;
            estornoDiariosArrecadacao = estornoDiariosArrecadacao.Where(w => w.SituacaoEnvio != SituacaoEnvio.Enviado);
            // The list is created only when something is pending, so the method returns null
            // rather than an empty list when nothing is left.
            if (estornoDiariosArrecadacao != null && estornoDiariosArrecadacao.Count() > 0)
            {
                dadosEnvio = new List<EstornoDiarioArrecadacaoDadosEnvio>();
            }
            foreach (var estorno in estornoDiariosArrecadacao)
            {
                dadosEnvio.Add(
                    new EstornoDiarioArrecadacaoDadosEnvio()
                    {
                        Id = (int)estorno.ID,
                        AnoCodigoSequencialDiarioArrecadacao = estorno.DiarioArrecadacao.AnoCodigoSequencial,
                        CodigoSequencialDiarioArrecadacao = estorno.DiarioArrecadacao.CodigoSequencial.ToString(),
                        CodigoSequencialEstorno = estorno.CodigoSequencialEstorno,
                        DataEstorno = estorno.DataEstorno,
                        ValorEstorno = estorno.ValorEstorno,
                        MotivoEstorno = estorno.MotivoEstorno
                    });
            }
            return dadosEnvio;
        }


        /// <summary>
        /// Obtém lote do estorno do diário de arrecadação
        /// </summary>
        /// <param name="bimestre"></param>
        /// <param name="estornoDiarioNaoProcessados"></param>
        /// <returns></returns>
        private LoteEstornoDiarioArrecadacao ObterLoteEstornoDiarioArrecadacao(Bimestre bimestre, IEnumerable<EstornoDiarioArrecadacaoDTO> estornoDiarioNaoProcessados)
        {
            LoteEstornoDiarioArrecadacao lote = null;
            using (var estornoLoteRepositorio = new LoteEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    // The lote is chosen among all stored lotes by the year of DataInicial and the
                    // bimestre number.
                    lote = estornoLoteRepositorio.ObterTodos().OfType<LoteEstornoDiarioArrecadacao>().Where(w => w.Ano == bimestre.DataInicial.Year && w.Bimestre == bimestre.Numero)
                    .FirstOrDefault();

                    if (lote != null)
                    {
                        // Reads the Estornos collection once while the repository is still open.
                        var estornoTemp = lote.Estornos;
                    }

                    // Null input means read-only: the lote, or null, is returned here without
                    // merging and without the save below.
                    if (estornoDiarioNaoProcessados == null)
                    {
                        return lote;
                    }
                    // An existing lote receives new or changed reversals; otherwise a new lote is
                    // built from them.
                    if (lote != null)
                    {

                        AdicionarEstornoDiarioArrecadacaoNaoTransmitidos(bimestre, lote, estornoDiarioNaoProcessados);
                    }
                    else
                    {
                        lote = CriarLote(bimestre, estornoDiarioNaoProcessados);
                    }

                }
                catch (Exception e)
                {
                    throw new Exception("Ocorreu uma falha ao buscar o lote de estorno de diário de arrecadação.", e);
                }
            }

            // Saved through a separate repository after the lookup one is disposed; reached only
            // when reversals were passed in.
            SalvarAlterar(lote);
            return lote;

        }

        /// <summary>
        /// Salva ou atualia lote de estorno de diario
        /// </summary>
        /// <param name="lote"></param>
        private void SalvarAlterar(LoteEstornoDiarioArrecadacao lote)
        {
            using (var estornoLoteRepositorio = new LoteEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    // A failed save cancels the transaction and is rethrown wrapped, while the
                    // message helpers swallow their errors.
                    estornoLoteRepositorio.AtualizarOuSalvar(lote);
                }
                catch (Exception e)
                {
                    estornoLoteRepositorio.CancelarTransacao();
                    throw new Exception("Ocorreu uma falha ao registrar o lote de estorno do diario de arrecadação.", e);
                }
            }
        }

        /// <summary>
        /// Cria o lote dos estornos
        /// </summary>
        /// <param name="bimestre"></param>
        /// <param name="estornosDiariosNaoProcessados"></param>
        /// <returns></returns>
        private LoteEstornoDiarioArrecadacao CriarLote(Bimestre bimestre, IEnumerable<EstornoDiarioArrecadacaoDTO> estornosDiariosNaoProcessados)
        {
            try
            {
                // Year and bimestre are narrowed to Int16 for the lote key.
                LoteEstornoDiarioArrecadacao lote = new LoteEstornoDiarioArrecadacao((Int16)bimestre.DataInicial.Year, (Int16)bimestre.Numero);
                var diarioServico = new DiarioArrecadacaoServico();
                // Diários of the bimestre are loaded once and handed to every
                // ObterDiarioArrecadacao call. When there is no diário lote, the list stays null.
                var loteDiarioArrecadacao = diarioServico.ObterLoteDiarioArrecadacao(bimestre, null);
                var lstDiarioArrecadacao = loteDiarioArrecadacao?.Diarios.ToList();
                foreach (var estornoNaoProcessado in estornosDiariosNaoProcessados)
                {                  
                    var diarioArrecadacao = diarioServico.ObterDiarioArrecadacao(bimestre, estornoNaoProcessado, diarioServico, lstDiarioArrecadacao);
                    try
                    {
                        // A reversal with no matching diário raises NegocioException, caught
                        // below, so that item is skipped and the loop goes on.
                        EhValidoDiarioArrecadacao(diarioArrecadacao, estornoNaoProcessado);
                        var estorno = new EstornoDiarioArrecadacao(diarioArrecadacao, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.DataEstorno, estornoNaoProcessado.ValorEstorno, estornoNaoProcessado.MotivoEstorno);
                        lote.AdicionarEstornoDiarioArrecadacao(estorno);
                    }
                    catch (NegocioException e)
                    {//nao possui histórico no AR
                        // With a diário the message carries its year and code. Without one it
                        // carries zeros plus the reversal's nosso número.
                        if (diarioArrecadacao != null)
                        {
                            RegistrarMensagemRetornoEstornoDiarioArrecadacao(bimestre, diarioArrecadacao.AnoCodigoSequencial, diarioArrecadacao.CodigoSequencial, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.ValorEstorno, e, 0, 0);
                        }
                        else
                        {
                            RegistrarMensagemRetornoEstornoDiarioArrecadacao(bimestre, 0, 0L, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.ValorEstorno, e, 0, estornoNaoProcessado.EstornoNossoNumero);
                        }
                    }
                }
                return lote;
            }
            catch (Exception e)
            {
                // Any other failure aborts the whole lote with a wrapped exception.
                throw new Exception("Não foi possível criar novo lote de estorno de diario de arrecadação.", e);
            }
        }
        private void EhValidoDiarioArrecadacao(DiarioArrecadacao diarioArrecadacao, EstornoDiarioArrecadacaoDTO estornoDiarioNaoProcessado)
        {
            // Only a null diário is rejected; the message lists the nosso número, sequence number,
            // movement date and history type of the reversal.
            if (diarioArrecadacao == null)
            {
                throw new NegocioException($"Diário não encontrado. NN: {estornoDiarioNaoProcessado.EstornoNossoNumero} / NS: {estornoDiarioNaoProcessado.EstornoNrSequencia} / DTM: {estornoDiarioNaoProcessado.EstornoDataMovimento.ToString("dd/MM/yyyy")} / TPH: {estornoDiarioNaoProcessado.EstornoTipoHistorico}");
            }
        }


        /// <summary>
        /// Adiciona estorno do diário de arrecadação não transmitidos no lote
        /// </summary>
        /// <param name="bimestre"></param>
        /// <param name="lote"></param>
        /// <param name="estornosDiariosNaoProcessados"></param>
        private void AdicionarEstornoDiarioArrecadacaoNaoTransmitidos(Bimestre bimestre, LoteEstornoDiarioArrecadacao lote, IEnumerable<EstornoDiarioArrecadacaoDTO> estornosDiariosNaoProcessados)
        {
            try
            {

                // As in CriarLote, the bimestre's diários are loaded once and shared by every
                // lookup in the loop.
                var diarioServico = new DiarioArrecadacaoServico();
                var loteDiarioArrecadacao = diarioServico.ObterLoteDiarioArrecadacao(bimestre, null);
                var lstDiarioArrecadacao = loteDiarioArrecadacao?.Diarios.ToList();
                foreach (var estornoNaoProcessado in estornosDiariosNaoProcessados)
                {
                    var diarioArrecadacao = diarioServico.ObterDiarioArrecadacao(bimestre, estornoNaoProcessado, diarioServico, lstDiarioArrecadacao);
                    try
                    {
                        EhValidoDiarioArrecadacao(diarioArrecadacao, estornoNaoProcessado);
                        // An entry already in the lote is matched on movement date, history type,
                        // sequence number and nosso número.
                        var estornoExistente = lote.Estornos.Where(c => c.DiarioArrecadacao.EstornoDataMovimento == estornoNaoProcessado.EstornoDataMovimento && c.DiarioArrecadacao.EstornoTipoHistorico == estornoNaoProcessado.EstornoTipoHistorico && c.DiarioArrecadacao.EstornoNrSequencia == estornoNaoProcessado.EstornoNrSequencia && c.DiarioArrecadacao.EstornoNossoNumero == estornoNaoProcessado.EstornoNossoNumero).FirstOrDefault();
                        if (estornoExistente != null)
                        {
                            // Entries already accepted by the TCE are left untouched.
                            if (estornoExistente.SituacaoEnvio == SituacaoEnvio.Enviado)
                            {
                                continue;
                            }                            
                        }
                        // The new entry is built before the branch but added only when no match
                        // exists.
                        var estornoDiario = new EstornoDiarioArrecadacao(diarioArrecadacao, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.DataEstorno, estornoNaoProcessado.ValorEstorno, estornoNaoProcessado.MotivoEstorno);
                        if (estornoExistente == null)
                        {
                            lote.AdicionarEstornoDiarioArrecadacao(estornoDiario);
                        }
                        else
                        {
                            // A matching unsent entry is removed, updated in place with the new
                            // diário, code, date, value and reason, and added back. The same
                            // object is kept, with its SituacaoEnvio unchanged by this code.
                            lote.RemoverEstornoDiarioArrecadacao(estornoExistente);
                            estornoExistente.DiarioArrecadacao = diarioArrecadacao;
                            estornoExistente.CodigoSequencialEstorno = estornoNaoProcessado.CodigoSequencial;
                            estornoExistente.DataEstorno = estornoNaoProcessado.DataEstorno;
                            estornoExistente.ValorEstorno = estornoNaoProcessado.ValorEstorno;
                            estornoExistente.MotivoEstorno = estornoNaoProcessado.MotivoEstorno;
                            lote.AdicionarEstornoDiarioArrecadacao(estornoExistente);
                        }
                    }
                    catch (NegocioException e)
                    {//nao possui histórico no AR
                        // Same message rules as in CriarLote: diário year and code when found,
                        // zeros and the nosso número otherwise.
                        if (diarioArrecadacao != null)
                        {
                            RegistrarMensagemRetornoEstornoDiarioArrecadacao(bimestre, diarioArrecadacao.AnoCodigoSequencial, diarioArrecadacao.CodigoSequencial, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.ValorEstorno, e, 0, 0);
                        }
                        else
                        {
                            RegistrarMensagemRetornoEstornoDiarioArrecadacao(bimestre, 0, 0L, estornoNaoProcessado.CodigoSequencial, estornoNaoProcessado.ValorEstorno, e, 0, estornoNaoProcessado.EstornoNossoNumero);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // Any non-business failure is wrapped and rethrown, stopping the merge.
                throw new Exception("Ocorreu uma falha ao adicionar revisão de lançamento de credito tributario não transmitidos no lote.", e);
            }

        }


        /// <summary>
        /// Registrar mensagens de retorno do estorno do diario transmitido sem sucesso
        /// </summary>

        private void RegistrarMensagemRetornoEstornoDiarioArrecadacao(Bimestre bimestre, short diarioAnoCodigoSequencial, long diarioCodigoSequencial, long codigoSequencial, decimal valorEstorno, NegocioException ne, long codigoRetornoTCE = 0, long nossoNumero = 0)
        {
            // Message text comes from the NegocioException. A failed save cancels the transaction
            // and is swallowed, so lote building continues with the next reversal.
            using (var estornoMensagemRetornoRepositorio = new MensagemRetornoEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    MensagemRetornoEstornoDiarioArrecadacao mensagemRetorno = new MensagemRetornoEstornoDiarioArrecadacao((Int16)bimestre.DataInicial.Year, (Int16)bimestre.Numero, (short)diarioAnoCodigoSequencial, diarioCodigoSequencial.ToString(), codigoSequencial, valorEstorno, DateTime.Now, ne.Message, codigoRetornoTCE);
                    estornoMensagemRetornoRepositorio.AtualizarMensagemRetorno(mensagemRetorno, nossoNumero);
                }
                catch (Exception)
                {
                    estornoMensagemRetornoRepositorio.CancelarTransacao();
                }
            }
        }

        /// <summary>
        /// Remove as mensagens de retorno do estorno do diario a cada processamento
        /// </summary>
        /// <param name="bimestre"></param>
        private void LimparMensagemRetornoEstornoDiarioArrecadacao(Bimestre bimestre)
        {
            // Deletes the bimestre's messages; a failure cancels the transaction and is not
            // rethrown, so transmission still runs.
            using (var estornoMensagemRetornoRepositorio = new MensagemRetornoEstornoDiarioArrecadacaoRepositorio())
            {
                try
                {
                    estornoMensagemRetornoRepositorio.LimparMensagemRetornoEstornoDiarioArrecadacao(bimestre);
                }
                catch (Exception)
                {
                    estornoMensagemRetornoRepositorio.CancelarTransacao();
                }
            }
        }

    }
}
