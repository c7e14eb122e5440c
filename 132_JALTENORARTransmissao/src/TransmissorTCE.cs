/*
 * Wraps each batch send in a fixed exchange with the token queue: get a token, poll its situacao
 * until it reads ready, start the transfer, let the derived class send through the delegate, then
 * finish the transfer or cancel it. Every outgoing call, to the queue or to a service, goes
 * through Chamar, which adds the security header with user, password and the current token. One
 * BasicHttpBinding built from the base address serves both the queue client and the service
 * endpoint. Fechar closes or aborts each client when its work ends, and derived classes run a
 * single service call through Enviar.
 */
using System;
using System.Configuration;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading;
using System.Xml;
using AutoMapper;
using JALTENOR.AR.Transmissao.TokenWS;

namespace JALTENOR.AR.Transmissao
{
    /// <summary>
    /// What every transmitter shares: the court's token queue (FilaAcesso) around each send, the
    /// WS-Security header, and the maps between the application's records and the court's layout.
    /// The services' base address is the appSettings key EnderecoWSTCE, unless the constructor is
    /// given one; each service answers at that address followed by its own name (tokenWS,
    /// cadastroContribuinteWS, ...).
    /// </summary>
    public abstract class TransmissorTCE
    {
        public const string CHAVE_ENDERECO_WS = "EnderecoWSTCE";

        private const string EMPRESA_TI = "Wellatro S.A";
        private const string SOFTWARE = "JALTENOR";
        private const string SITUACAO_PRONTO = "Pronto para envio ou consulta";
        private const string SITUACAO_NA_FILA = "Esperando na Fila";
        private const string SITUACAO_ENVIANDO = "Enviando";
        /// <summary>
        /// Together these cap the wait in the queue at 20 status polls, each after a 30 second
        /// sleep, so about 10 minutes before Transmitir gives up.
        /// </summary>
        private const int MAXIMO_CONSULTAS_SITUACAO = 20;
        private static readonly TimeSpan INTERVALO_CONSULTA_SITUACAO = TimeSpan.FromSeconds(30);

        /// <summary>
        /// Record to layout (DTOParaLeiauteTCE) and court answer to RetornoTCE (LeiauteTCEParaDTO).
        /// </summary>
        protected static readonly IMapper Mapeador = new MapperConfiguration(cfg =>
        {
            cfg.AddProfile<DTOParaLeiauteTCE>();
            cfg.AddProfile<LeiauteTCEParaDTO>();
        }).CreateMapper();

        private readonly string codigoUg;
        private readonly string usuario;
        private readonly string senha;
        private readonly string enderecoWS;

        protected TransmissorTCE(string codigoUg, string usuario, string senha, string enderecoWS)
        {
            this.codigoUg = codigoUg;
            this.usuario = usuario;
            this.senha = senha;
            // A null or empty argument falls back to appSettings; if that key is absent too, the
            // field stays null and Transmitir throws, not the constructor.
            this.enderecoWS = string.IsNullOrEmpty(enderecoWS) ? ConfigurationManager.AppSettings[CHAVE_ENDERECO_WS] : enderecoWS;
        }

        /// <summary>
        /// Sends one batch through the service named servico for the period ano/bimestre
        /// (competencia ano * 100 + bimestre): gets a token for the UG, waits while it queues,
        /// starts the transfer, sends, and finishes the transfer (cancels it if the send fails).
        /// A refusal at any step comes back as that step's RetornoTCE, whose Status is not OK.
        /// </summary>
        protected RetornoTCE Transmitir(string servico, short ano, short bimestre, Func<Binding, EndpointAddress, string, int, RetornoTCE> enviar)
        {
            if (string.IsNullOrEmpty(enderecoWS))
                throw new InvalidOperationException("Endereço dos serviços do TCE não configurado (" + CHAVE_ENDERECO_WS + ").");

            // A base without a final slash gets one, so appending tokenWS or servico never fuses
            // two path segments into one.
            string baseEndereco = enderecoWS.EndsWith("/") ? enderecoWS : enderecoWS + "/";
            // An https base selects transport security in CriarBinding; the same binding object is
            // reused for the queue and for the service endpoint.
            Binding binding = CriarBinding(baseEndereco);
            // bimestre lands in the last two decimal digits: ano 24 with bimestre 3 gives 2403.
            int competencia = ano * 100 + bimestre;

            FilaAcessoClient fila = new FilaAcessoClient(binding, new EndpointAddress(baseEndereco + "tokenWS"));
            try
            {
                // No token exists yet, so the header goes out with a null key; codigoUg must parse
                // as an int, or int.Parse throws before any call is made.
                responseTCEWS resposta = Chamar(fila.InnerChannel, null, () => fila.obterToken(int.Parse(codigoUg), EMPRESA_TI, SOFTWARE));
                if (!Aceito(resposta.status))
                    return ParaRetorno(resposta);

                string chaveToken = Dado(resposta, "chaveToken");
                string situacao = Dado(resposta, "situacao");
                // Runs only while situacao is not ready, with consulta counting polls. A situacao
                // other than queued or sending ends the send at once, including null from a
                // missing entry. So does the 21st pass, once 20 polls have all stayed queued or
                // sending.
                for (int consulta = 0; situacao != SITUACAO_PRONTO; consulta++)
                {
                    if ((situacao != SITUACAO_NA_FILA && situacao != SITUACAO_ENVIANDO) || consulta == MAXIMO_CONSULTAS_SITUACAO)
                        return new RetornoTCE() { Status = "ERRO", Mensagem = "Token sem liberação para envio: " + situacao };

                    // Blocks the calling thread for 30 seconds before each poll, so Transmitir
                    // holds its thread for the whole wait.
                    Thread.Sleep(INTERVALO_CONSULTA_SITUACAO);
                    resposta = Chamar(fila.InnerChannel, chaveToken, () => fila.obterSituacaoToken(chaveToken));
                    if (!Aceito(resposta.status))
                        return ParaRetorno(resposta);
                    situacao = Dado(resposta, "situacao");
                }

                resposta = Chamar(fila.InnerChannel, chaveToken, () => fila.iniciarTransferencia(chaveToken));
                if (!Aceito(resposta.status))
                    return ParaRetorno(resposta);

                RetornoTCE retorno;
                try
                {
                    // The delegate gets the shared binding, the address of servico under the base,
                    // the token and competencia; its RetornoTCE decides between cancel and finish.
                    retorno = enviar(binding, new EndpointAddress(baseEndereco + servico), chaveToken, competencia);
                }
                catch
                {
                    // On any exception the transfer is cancelled as a best effort. Communication
                    // or timeout failures of that cancel are swallowed, so the bare throw rethrows
                    // the send's own exception.
                    try
                    {
                        Chamar(fila.InnerChannel, chaveToken, () => fila.cancelarTransferencia(chaveToken));
                    }
                    catch (CommunicationException)
                    {
                    }
                    catch (TimeoutException)
                    {
                    }
                    throw;
                }

                // A refused send cancels the transfer; the cancel's reply is not read, and the
                // send's own retorno is returned.
                if (!Aceito(retorno.Status))
                {
                    Chamar(fila.InnerChannel, chaveToken, () => fila.cancelarTransferencia(chaveToken));
                    return retorno;
                }

                // Only a send with status OK reaches finish; if finish is refused, its answer
                // replaces the send's result.
                resposta = Chamar(fila.InnerChannel, chaveToken, () => fila.finalizarTransferencia(chaveToken));
                return Aceito(resposta.status) ? retorno : ParaRetorno(resposta);
            }
            finally
            {
                // Runs on every return path and on exceptions, so the queue client is closed or
                // aborted in all cases.
                Fechar(fila);
            }
        }

        /// <summary>
        /// Runs one call of a service client with the security header, then closes the client.
        /// </summary>
        protected RetornoTCE Enviar<TCanal>(ClientBase<TCanal> cliente, string chaveToken, Func<RetornoTCE> chamada) where TCanal : class
        {
            // The client is closed or aborted afterwards, so a client passed here serves just this
            // one call.
            try
            {
                return Chamar(cliente.InnerChannel, chaveToken, chamada);
            }
            finally
            {
                Fechar(cliente);
            }
        }

        /// <summary>
        /// OperationContextScope makes the channel's context current, so the header added to
        /// OutgoingMessageHeaders travels only with the call made inside the scope. Disposing the
        /// scope restores the previous context, so the call must run inside the using block.
        /// </summary>
        private T Chamar<T>(IClientChannel canal, string chaveToken, Func<T> chamada)
        {
            using (new OperationContextScope(canal))
            {
                OperationContext.Current.OutgoingMessageHeaders.Add(new CabecalhoSegurancaTCE(usuario, senha, chaveToken));
                return chamada();
            }
        }

        private static Binding CriarBinding(string endereco)
        {
            bool seguro = endereco.StartsWith("https:", StringComparison.OrdinalIgnoreCase);
            BasicHttpBinding binding = new BasicHttpBinding(seguro ? BasicHttpSecurityMode.Transport : BasicHttpSecurityMode.None);
            // BasicHttpBinding in buffered mode needs MaxBufferSize equal to
            // MaxReceivedMessageSize, so both are raised together, along with the reader quotas,
            // to accept large answers.
            binding.MaxReceivedMessageSize = int.MaxValue;
            binding.MaxBufferSize = int.MaxValue;
            binding.ReaderQuotas = XmlDictionaryReaderQuotas.Max;
            binding.SendTimeout = TimeSpan.FromMinutes(10);
            binding.ReceiveTimeout = TimeSpan.FromMinutes(10);
            return binding;
        }

        private static void Fechar(ICommunicationObject cliente)
        {
            try
            {
                // Close on a faulted channel throws, so a faulted client is aborted instead. A
                // Close that fails with a communication or timeout error also falls back to Abort.
                if (cliente.State == CommunicationState.Faulted)
                    cliente.Abort();
                else
                    cliente.Close();
            }
            catch (CommunicationException)
            {
                cliente.Abort();
            }
            catch (TimeoutException)
            {
                cliente.Abort();
            }
        }

        private static bool Aceito(string status)
        {
            // The comparison ignores case, so "ok" counts as accepted; null or any other status is
            // a refusal.
            return "OK".Equals(status, StringComparison.InvariantCultureIgnoreCase);
        }

        private static string Dado(responseTCEWS resposta, string chave)
        {
            // Missing dados is read as empty. A missing key or a null value yields null; any other
            // value yields its trimmed ToString, so " Enviando " still matches the constants.
            responseTCEWSEntry entrada = (resposta.dados ?? new responseTCEWSEntry[0]).FirstOrDefault(d => d.key == chave);
            return entrada == null || entrada.value == null ? null : entrada.value.ToString().Trim();
        }

        private static RetornoTCE ParaRetorno(responseTCEWS resposta)
        {
            return new RetornoTCE() { Status = resposta.status, Mensagem = resposta.mensagem };
        }
    }
}
