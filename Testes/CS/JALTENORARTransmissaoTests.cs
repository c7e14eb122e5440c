/*
 * Tests for the transmitters that send batches of records to remote SOAP services. ServicoTCELocal
 * runs an HttpListener on a free loopback port on a background thread and records every request
 * under its service name. It answers obterToken and enviar with a configurable status, situation
 * and per-record message, and any other operation with empty data and status "OK". Each test
 * builds a transmitter on that address, calls Transmitir, and then checks the recorded requests
 * (the order of operations, namespaces, credentials and record fields) and the RetornoTCE it got
 * back. A table of cases covers the field layout of each service, another theory covers refusals,
 * and a last test checks a transmitter built without an address.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using JALTENOR.AR.Transmissao;
using JALTENOR.AR.Transmissao.Entidades;
using Xunit;

namespace Testes.ARTransmissao
{
    // A stand-in for the court's services on 127.0.0.1: it answers the token queue (tokenWS) and
    // every record service's enviar, and keeps each request it got. Its address reaches the
    // transmitters the way a setting does (the enderecoWS argument).
    sealed class ServicoTCELocal : IDisposable
    {
        /// <summary>
        /// SOAP 1.1 envelope namespace, used both to find Body in the requests and to write the
        /// responses.
        /// </summary>
        const string SOAP = "http://schemas.xmlsoap.org/soap/envelope/";
        readonly HttpListener listener = new HttpListener();
        readonly Thread thread;
        /// <summary>
        /// Pairs of service name and request XML, in arrival order. The listener thread writes to
        /// the list and the test thread reads it, so every access locks on the list itself.
        /// </summary>
        public readonly List<KeyValuePair<string, XDocument>> Pedidos = new List<KeyValuePair<string, XDocument>>();
        public string Endereco;
        /// <summary>
        /// The defaults produce a successful transfer; tests change them in an object initializer,
        /// which runs before Transmitir sends anything.
        /// </summary>
        public string StatusToken = "OK", SituacaoToken = "Pronto para envio ou consulta", StatusEnvio = "OK";
        /// <summary>
        /// Called once per record in enviar; "OK" is answered with code 0, and any other text with
        /// code 2020001 and that text as the message.
        /// </summary>
        public Func<XElement, string> MensagemRegistro = r => "OK";

        public ServicoTCELocal()
        {
            // Binding to port 0 lets the system pick a free port; it is read and released so that
            // HttpListener can take it.
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int porta = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            // HttpListener prefixes must end in "/"; requests to ".../ws/tokenWS" and similar fall
            // under this one.
            Endereco = "http://127.0.0.1:" + porta + "/ws/";
            listener.Prefixes.Add(Endereco);
            listener.Start();
            // Background thread, so a listener that is still blocked cannot keep the test process
            // alive.
            thread = new Thread(Atender) { IsBackground = true };
            thread.Start();
        }

        /// <summary>
        /// Last request sent to the given service, or null if none arrived.
        /// </summary>
        public XDocument Pedido(string servico) { lock (Pedidos) return Pedidos.Where(p => p.Key == servico).Select(p => p.Value).LastOrDefault(); }
        /// <summary>
        /// One "service:operation" string per request in arrival order, where the operation is the
        /// local name of the first child of Body.
        /// </summary>
        public string[] Operacoes() { lock (Pedidos) return Pedidos.Select(p => p.Key + ":" + p.Value.Root.Element(XName.Get("Body", SOAP)).Elements().First().Name.LocalName).ToArray(); }

        void Atender()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                // GetContext throws once Dispose closes the listener, and returning ends the
                // thread.
                try { ctx = listener.GetContext(); } catch { return; }
                // Any failure while answering becomes HTTP 500, so the client gets a reply instead
                // of waiting.
                try { Responder(ctx); } catch { ctx.Response.StatusCode = 500; ctx.Response.Close(); }
            }
        }

        void Responder(HttpListenerContext ctx)
        {
            XDocument pedido;
            using (var r = new StreamReader(ctx.Request.InputStream)) pedido = XDocument.Parse(r.ReadToEnd());
            // The service name is the last path segment, e.g. "/ws/cadastroContribuinteWS" →
            // "cadastroContribuinteWS".
            string servico = ctx.Request.Url.AbsolutePath.Split('/').Last();
            lock (Pedidos) Pedidos.Add(new KeyValuePair<string, XDocument>(servico, pedido));
            XElement op = pedido.Root.Element(XName.Get("Body", SOAP)).Elements().First();
            string dados = "", status = "OK";
            if (op.Name.LocalName == "obterToken")
            {
                status = StatusToken;
                // Every token answer carries key "TK-1"; the tests expect the transmitter to reuse
                // it in the enviar call and in the security header.
                dados = Entrada("chaveToken", "xs:string", "TK-1") + Entrada("posicao", "xs:int", "0") + Entrada("situacao", "xs:string", SituacaoToken);
            }
            else if (op.Name.LocalName == "enviar")
            {
                status = StatusEnvio;
                // The first two children of enviar are not records (the tests read chaveToken and
                // competencia from there), so each later child is one record.
                foreach (var reg in op.Elements().Skip(2))
                {
                    string msg = MensagemRegistro(reg);
                    // Keyed by the record's idRetorno; the value is raw XML (xml = true), so
                    // codigo and mensagem stay elements instead of being escaped. A record without
                    // idRetorno gives an empty key.
                    dados += Entrada((string)reg.Element("idRetorno"), "ns:codigoMensagem",
                                     "<codigo>" + (msg == "OK" ? "0" : "2020001") + "</codigo><mensagem>" + msg + "</mensagem>", true);
                }
            }
            // The answer element is the operation name plus "Response", in the request's own
            // namespace; xsi and xs are declared because every entry value carries an xsi:type.
            string resposta = "<S:Envelope xmlns:S=\"" + SOAP + "\"><S:Body><ns:" + op.Name.LocalName + "Response xmlns:ns=\"" + op.Name.NamespaceName +
                              "\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xs=\"http://www.w3.org/2001/XMLSchema\"><return><dados>" + dados +
                              "</dados><mensagem>resposta " + status + "</mensagem><status>" + status + "</status></return></ns:" + op.Name.LocalName + "Response></S:Body></S:Envelope>";
            byte[] bytes = Encoding.UTF8.GetBytes(resposta);
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            // The length is the UTF-8 byte count rather than the string length, since characters
            // such as "á" in "inválido" take two bytes.
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static string Entrada(string chave, string tipo, string valor, bool xml = false)
        {
            // Plain values are HTML-encoded so that text such as "&" keeps the answer well-formed
            // XML.
            return "<entry><key>" + chave + "</key><value xsi:type=\"" + tipo + "\">" + (xml ? valor : WebUtility.HtmlEncode(valor)) + "</value></entry>";
        }

        /// <summary>
        /// Closing the listener makes the blocked GetContext throw, which ends Atender.
        /// </summary>
        public void Dispose() { listener.Close(); }
    }

    public class TransmissoresTCETests
    {
        /// <summary>
        /// Appears in the expected requests as "2020-03-15".
        /// </summary>
        static readonly DateTime Data = new DateTime(2020, 3, 15);

        static XElement Registro(XDocument pedido, int i = 0)
        {
            // Envelope's last child is Body (a header comes before it), then its first child is
            // the enviar operation; two elements are skipped to reach the records, and i picks one
            // of them.
            return pedido.Root.Elements().Last().Elements().First().Elements().Skip(2).ElementAt(i);
        }

        [Fact]
        public void CadastroContribuinte_EnviaLeiauteComTokenECredencial_ERetornaResultadoPorRegistro()
        {
            using (var tce = new ServicoTCELocal())
            {
                // Only the record with idRetorno 8 is refused.
                tce.MensagemRegistro = r => (string)r.Element("idRetorno") == "8" ? "CPF inválido" : "OK";
                // The second and third arguments are expected below in UsernameToken's Username
                // and Password; the last one is the address the transmitter posts to.
                var transmissor = new CadastroContribuinteTransmissor("10545", "12345678909", "segredo", tce.Endereco);

                RetornoTCE retorno = transmissor.Transmitir(2020, 1, new List<CadastroContribuinteDadosEnvio>
                {
                    new CadastroContribuinteDadosEnvio { Id = 7, NumeroMatricula = "M7", DataAtualizacao = Data, NumeroDocumento = "00012345678",
                                                         NomeComplemento = "MARIA", TipoContribuinte = 1, CadastroAtivo = 'S' },
                    new CadastroContribuinteDadosEnvio { Id = 8, NumeroMatricula = "M8", DataAtualizacao = Data, NumeroDocumento = "1", TipoContribuinte = 2, CadastroAtivo = 'N' }
                });

                // Token first, then a transfer opened, the records sent, and the transfer closed,
                // in this order.
                Assert.Equal(new[] { "tokenWS:obterToken", "tokenWS:iniciarTransferencia", "cadastroContribuinteWS:enviar", "tokenWS:finalizarTransferencia" }, tce.Operacoes());
                XDocument pedido = tce.Pedido("cadastroContribuinteWS");
                Assert.Equal("http://cadastrocontribuinte.ws.tce.sc.gov.br/", pedido.Root.GetNamespaceOfPrefix("cad").NamespaceName);
                XNamespace wsse = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd";
                XElement token = pedido.Descendants(wsse + "UsernameToken").Single();
                Assert.Equal("TK-1", token.Attributes().Single(a => a.Name.LocalName == "Id").Value);
                Assert.Equal("12345678909", (string)token.Element(wsse + "Username"));
                Assert.Equal("segredo", (string)token.Element(wsse + "Password"));
                XElement enviar = pedido.Root.Elements().Last().Elements().First();
                Assert.Equal("TK-1", (string)enviar.Element("chaveToken"));
                // Year 2020 and period 1 become "202001", with the period written in two digits.
                Assert.Equal("202001", (string)enviar.Element("competencia"));
                XElement r0 = Registro(pedido);
                // Dates travel as yyyy-MM-dd, TipoContribuinte becomes codigoTipoPessoa, and
                // NumeroDocumento becomes codigoCICContribuinte.
                Assert.Equal(new[] { "7", "M7", "1", "2020-03-15", "00012345678", "MARIA", "S" },
                             new[] { "idRetorno", "numeroCadastroContribuinte", "codigoTipoPessoa", "dataAtualizacaoCadastral", "codigoCICContribuinte", "nomeContribuinte", "indicativoCadastroAtivo" }
                                 .Select(n => (string)r0.Element(n)));

                Assert.Equal("OK", retorno.Status);
                // One data entry per record, keyed by its idRetorno, in the order the records were
                // sent.
                Assert.Equal(new[] { "7", "8" }, retorno.Dados.Select(d => d.Chave));
                object valor = retorno.Dados[1].Valor;
                // The type of Valor is not known here, so its mensagem and codigo properties are
                // read by reflection; codigo must come back as the int 2020001.
                Assert.Equal("CPF inválido", valor.GetType().GetProperty("mensagem").GetValue(valor, null));
                Assert.Equal(2020001, valor.GetType().GetProperty("codigo").GetValue(valor, null));
            }
        }

        // idRetornoSpecified is fed from the same Id: a record whose Id is 0 goes without idRetorno.
        [Fact]
        public void IdZero_NaoEnviaIdRetorno()
        {
            using (var tce = new ServicoTCELocal())
            {
                new DiarioArrecadacaoTransmissor("10545", "u", "s", tce.Endereco).Transmitir(2020, 2, new[] { new DiarioArrecadacaoDadosEnvio { Id = 0, CodigoSequencial = "5" } });
                // Element returns null when the element is absent, so this passes only if
                // idRetorno was left out entirely.
                Assert.Null(Registro(tce.Pedido("diarioArrecadacaoWS")).Element("idRetorno"));
            }
        }

        /// <summary>
        /// Each row gives the service whose last request is inspected, a function that builds that
        /// service's transmitter on the given address and sends one record, and the expected
        /// "field=value" pairs separated by "|". Only the listed fields are checked; decimals
        /// travel with a point, e.g. 300.5m → "300.5" and 10m → "10".
        /// </summary>
        public static IEnumerable<object[]> Servicos()
        {
            yield return new object[] { "cadastroImobiliarioWS", (Func<string, RetornoTCE>)(e => new CadastroImobiliarioTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new CadastroImobiliarioDadosEnvio { Id = 3, NumeroInscricaoImobiliaria = "01.02", AreaTerritorial = 300.5m, CodigoTipoImovel = 2, CepImovel = "88010400", NovoNumeroInscricaoImobiliaria = "01.03", DataAtualizacaoCadastral = Data } })),
                "idRetorno=3|numeroInscricaoImobiliaria=01.02|areaTerritorialTotalImovel=300.5|codigoTipoImovel=2|cepImovel=88010400|novoNumeroInscricaoImobiliaria=01.03" };
            yield return new object[] { "cadastroPropriedadeImobiliariaWS", (Func<string, RetornoTCE>)(e => new CadastroPropriedadeImobiliariaTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new CadastroPropriedadeImobiliariaDadosEnvio { Id = 4L, NumeroInscricaoImobiliaria = "01.02", MatriculaContribuinte = "M9", DataAlteracaoTitularidade = Data, CondicaoImovelOuProprietario = 3 } })),
                "idRetorno=4|numeroInscricaoImobiliaria=01.02|numeroCadastroContribuinte=M9|dataAlteracaoTitularidade=2020-03-15|codigoTipoCondicaoContribuinte=3" };
            yield return new object[] { "lancamentoCreditoTributarioWS", (Func<string, RetornoTCE>)(e => new LancamentoCreditoTributarioTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new LancamentoCreditoTributarioDadosEnvio { Id = 5L, AnoLancamento = 2020, CodigoLancamento = "55", CodigoTipoCredito = 1, CodigoTipoOperacao = 2, DataLancamento = Data, AnoMesCompetencia = 202003, NumeroMatriculaContribuinte = "M9", ValorLancamento = 320.75m } })),
                "anoLancamentoCreditoTributario=2020|codigoLancamentoCreditoTributario=55|codigoTipoOperacaoCreditoTributario=2|anoMesCompetenciaCreditoTributario=202003|numeroCadastroContribuinte=M9|valorLancamentoCreditoTributario=320.75" };
            yield return new object[] { "revisaoLancamentoCreditoTributarioWS", (Func<string, RetornoTCE>)(e => new RevisaoLancamentoCreditoTributarioTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new RevisaoLancamentoCreditoTributarioEnvio { Id = 6, AnoLancamento = 2020, CodigoLancamento = "55", CodigoSequencialRevisao = 2, DataRevisao = Data, ValorOperacaoRevisao = 10m, IndicativoReducaoLancamentoCreditoTributario = 'S', MotivoRevisao = "ERRO" } })),
                "codigoSequencialRevisao=2|valorRevisaoLancamentoCreditoTributario=10|indicativoReducaoLancamentoCreditoTributario=S|motivoRevisaoLancamentoCreditoTributario=ERRO" };
            yield return new object[] { "baixaCreditoTributarioWS", (Func<string, RetornoTCE>)(e => new BaixaCreditosTributariosTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new BaixaCreditosTributariosDadosEnvio { Id = 9L, AnoLancamento = 2020, CodigoLancamento = "55", CodigoSequencialBaixa = 1, DataBaixa = Data, TipoBaixa = 4, ValorOperacaoBaixa = 99.9m, IndicativoEstornoBaixa = 'N', MotivoBaixa = "PAGO" } })),
                "codigoSequencialBaixa=1|dataBaixaCreditoTributario=2020-03-15|codigoTipoBaixaCreditoTributario=4|valorBaixaCreditoTributario=99.9|indicativoEstornoBaixaCreditoTributario=N" };
            yield return new object[] { "diarioArrecadacaoWS", (Func<string, RetornoTCE>)(e => new DiarioArrecadacaoTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new DiarioArrecadacaoDadosEnvio { Id = 10, AnoCodigoSequencial = 2020, CodigoSequencial = "77", DataOperacao = Data, TipoArrecadacao = 1, CodigoEspecificacaoReceita = 1112, AnoLancamento = 2019, CodigoLancamento = "55", ValorCreditoTributario = 12.5m } })),
                "anoOperacaoArrecadacao=2020|codigoSequencialOperacaoArrecadacao=77|codigoEspecificacaoReceita=1112|anoLancamentoCreditoTributario=2019|valorOperacaoArrecadacao=12.5" };
            yield return new object[] { "estornoDiarioArrecadacaoWS", (Func<string, RetornoTCE>)(e => new EstornoDiarioArrecadacaTransmissor("10545", "u", "s", e).Transmitir(2020, 1, new[] {
                new EstornoDiarioArrecadacaoDadosEnvio { Id = 11, AnoCodigoSequencialDiarioArrecadacao = 2020, CodigoSequencialDiarioArrecadacao = "77", CodigoSequencialEstorno = 1, DataEstorno = Data, ValorEstorno = 12.5m, MotivoEstorno = "DUPLICADO" } })),
                "anoOperacaoArrecadacao=2020|codigoSequencialOperacaoArrecadacao=77|codigoSequencialEstornoOperacaoArrecadacao=1|dataEstornoOperacao=2020-03-15|valorEstornoOperacaoArrecadacao=12.5|motivoEstornoOperacaoArrecadacao=DUPLICADO" };
        }

        [Theory]
        [MemberData(nameof(Servicos))]
        public void CadaServico_LevaOsCamposDoRegistroAoLeiauteDoTCE(string servico, Func<string, RetornoTCE> transmitir, string esperado)
        {
            using (var tce = new ServicoTCELocal())
            {
                RetornoTCE retorno = transmitir(tce.Endereco);
                XElement registro = Registro(tce.Pedido(servico));
                foreach (string par in esperado.Split('|'))
                    Assert.Equal(par, par.Split('=')[0] + "=" + (string)registro.Element(par.Split('=')[0]));
                Assert.Equal("OK", retorno.Status);
                // One record was sent, so exactly one answer entry is expected.
                Assert.Single(retorno.Dados);
            }
        }

        // A refused token, a token not released for sending, or a refused batch: nothing is sent
        // (or the transfer is cancelled) and the court's status comes back to the caller.
        [Theory]
        [InlineData("ERRO", "Pronto para envio ou consulta", "OK", "ERRO", "tokenWS:obterToken")]
        [InlineData("OK", "Necessita receber novo token", "OK", "ERRO", "tokenWS:obterToken")]
        [InlineData("OK", "Pronto para envio ou consulta", "ERRO", "ERRO", "tokenWS:obterToken|tokenWS:iniciarTransferencia|cadastroContribuinteWS:enviar|tokenWS:cancelarTransferencia")]
        public void RecusaDoTCE_InterrompeATransferencia(string statusToken, string situacao, string statusEnvio, string statusEsperado, string operacoes)
        {
            // The properties are set after the listener has started, but before Transmitir makes
            // its first request.
            using (var tce = new ServicoTCELocal { StatusToken = statusToken, SituacaoToken = situacao, StatusEnvio = statusEnvio })
            {
                RetornoTCE retorno = new CadastroContribuinteTransmissor("10545", "u", "s", tce.Endereco)
                    .Transmitir(2020, 1, new[] { new CadastroContribuinteDadosEnvio { Id = 1, CadastroAtivo = 'S' } });

                Assert.Equal(statusEsperado, retorno.Status);
                // The whole sequence must match: a refused or unready token stops after
                // obterToken, and a refused enviar ends with cancelarTransferencia instead of
                // finalizarTransferencia.
                Assert.Equal(operacoes.Split('|'), tce.Operacoes());
            }
        }

        [Fact]
        public void SemEnderecoConfigurado_Falha()
        {
            // Built without an address argument.
            var transmissor = new CadastroImobiliarioTransmissor("10545", "u", "s");
            // The record list is empty, so the exception can only come from the missing address.
            Assert.Throws<InvalidOperationException>(() => transmissor.Transmitir(2020, 1, new CadastroImobiliarioDadosEnvio[0]));
        }
    }
}
