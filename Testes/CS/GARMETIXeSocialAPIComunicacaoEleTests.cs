/*
 * Tests the eSocial communication API in three groups. The first logs the on-premise token manager
 * in to an HTTP server run by the test. The second covers the cloud token manager with its address
 * and diagnostic rules, and the third covers the JSON models exchanged with the communicator. The
 * on-premise TokenManager keeps process-wide static state (its configuration and a cached token).
 * So each test configures it first, and the login test also clears its cache. The login test
 * scripts the server's answers and records every request so it can count the calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Reflection;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Web.Script.Serialization;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Diagnostico;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant;
using Xunit;
using TokenLocal = GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal.TokenManager;

namespace Testes.eSocialAPIComunicacao
{
    // Login no Gestão de Serviços do comunicador ON PREMISE: o servidor é um HttpListener do
    // próprio teste em 127.0.0.1, com o endereço passado em ParametrosComunicador.
    public class ComunicadorLocalTokenTests
    {
        [Fact]
        public void ObterToken_FalhaNaoFicaEmCacheESucessoFica()
        {
            // Binding to port 0 lets the OS choose a free port. It is released at once and reused
            // in the HttpListener prefix.
            var tcp = new TcpListener(IPAddress.Loopback, 0);
            tcp.Start();
            int porta = ((IPEndPoint)tcp.LocalEndpoint).Port;
            tcp.Stop();

            var servidor = new HttpListener();
            servidor.Prefixes.Add("http://127.0.0.1:" + porta + "/");
            servidor.Start();
            var pedidos = new List<string>();
            // The first request gets 403 with an empty body, and the second gets 200 with a token.
            // The background task ends after exactly these two, which the Wait below confirms.
            var respostas = new[] { 403, 200 };
            var atendimento = Task.Run(() =>
            {
                foreach (var status in respostas)
                {
                    var ctx = servidor.GetContext();
                    using (var leitor = new StreamReader(ctx.Request.InputStream))
                        pedidos.Add(ctx.Request.Url.AbsolutePath + "|" + ctx.Request.Headers["torravo-service"] + "|" + leitor.ReadToEnd());
                    ctx.Response.StatusCode = status;
                    ctx.Response.ContentType = "application/json";
                    var corpo = Encoding.UTF8.GetBytes(status == 200 ? "{\"access_token\":\"tk-1\",\"idUsuario\":\"7\",\"username\":\"usuario\"}" : "");
                    ctx.Response.OutputStream.Write(corpo, 0, corpo.Length);
                    ctx.Response.Close();
                }
            });
            try
            {
                // The token cache is the process's: another test's token must not answer here.
                typeof(TokenLocal).GetProperty("CacheDeResponseToken", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
                TokenLocal.Configurar(new ParametrosComunicador("http://127.0.0.1:" + porta, "usuario", "senha"));

                // The 403 gives a response with no access_token but the configured username. The
                // next call still reaches the server, so the failure was not cached.
                var negado = TokenLocal.ObterToken();
                Assert.Null(negado.access_token);
                Assert.Equal("usuario", negado.username);

                // The second call gets tk-1 from the server. The third must come from the cache,
                // because the server serves only two requests and exactly two are recorded.
                Assert.Equal("tk-1", TokenLocal.ObterToken().access_token);
                Assert.Equal("tk-1", TokenLocal.ObterToken().access_token);
                Assert.True(atendimento.Wait(5000));

                Assert.Equal(2, pedidos.Count);
                // The login posts to the service-management endpoint path, names the login route
                // in the header, and sends a JSON body with the configured username and password.
                Assert.StartsWith("/gestao-servico/services/endpoint|torravo/rest/login|", pedidos[1]);
                Assert.Contains("\"username\":\"usuario\"", pedidos[1]);
                Assert.Contains("\"password\":\"senha\"", pedidos[1]);
            }
            finally
            {
                servidor.Close();
            }
        }

        [Theory]
        [InlineData("http://127.0.0.1:1", "usuario", "senha", true)]
        [InlineData("http://127.0.0.1:1", "usuario", " ", false)]
        [InlineData("", "usuario", "senha", false)]
        public void ConfiguradaCorretamente_ExigeUrlUsuarioESenha(string url, string usuario, string senha, bool esperado)
        {
            TokenLocal.Configurar(new ParametrosComunicador(url, usuario, senha));
            Assert.Equal(esperado, TokenLocal.ConfiguradaCorretamente());
        }
    }

    public class ComunicadorNuvemTests
    {
        /// <summary>
        /// Each case leaves out one piece: the whole tenant model, its tenant name, or the client
        /// secret.
        /// </summary>
        public static IEnumerable<object[]> TenantsIncompletos()
        {
            yield return new object[] { null, "segredo" };
            yield return new object[] { new TenantModel { codigoIBGE = "3550308" }, "segredo" };
            yield return new object[] { new TenantModel { tenant = "municipio", codigoIBGE = "3550308" }, null };
        }

        [Theory]
        [MemberData(nameof(TenantsIncompletos))]
        public void ObterToken_RealmTenantSemTenantOuSecret_Recusa(TenantModel tenant, string clientSecret)
        {
            var ex = Assert.Throws<ArgumentException>(() => TokenManager.ObterToken(TokenRealmEnum.TENANT, clientSecret, tenant));
            // Even when only the secret is missing, the exception names the tenant parameter.
            Assert.Equal("tenant", ex.ParamName);
        }

        [Fact]
        public void Enderecos_SemBancoDoExtrator_UsamProducao()
        {
            // With no extractor database configured, the static addresses are expected to be those
            // of the first production entry.
            var producao = ConstantesURLs.AmbienteProducao()[0];
            Assert.Equal(producao.ServidorServico, ConstantesURLs.enderecoServidorServico);
            Assert.Equal(producao.ServidorAutenticacao, ConstantesURLs.enderecoServidorAutenticacao);
        }

        [Theory]
        [InlineData(true, true, "3550308", "t", "s", true)]
        [InlineData(true, true, "", "t", "s", false)]
        [InlineData(true, true, "3550308", null, "s", false)]
        [InlineData(false, true, null, null, null, true)]
        [InlineData(false, false, "3550308", "t", "s", false)]
        public void Diagnostico_Sucesso(bool nuvem, bool acesso, string ibge, string tenant, string secret, bool esperado)
        {
            // In the cloud, success needs access plus a non-empty IBGE code, tenant and secret, so
            // the empty-code and null-tenant cases fail. On premise, access alone is enough, even
            // with all three null. Without access the diagnostic fails.
            var diagnostico = new Diagnostico
            {
                nuvem = nuvem,
                acessoAoComunicador = acesso,
                codigoIBGEInformadoGP = ibge,
                tenantEncontrado = tenant,
                clientSecretEncontrado = secret
            };
            Assert.Equal(esperado, diagnostico.sucesso);
        }
    }

    public class ModelosComunicadorTests
    {
        [Fact]
        public void MontarListaConsulta_CorpoDaConsultaDeStatus()
        {
            // Order and duplicates are kept as given: ID2 appears twice, first and last.
            var lista = EventosModelListaConsulta.MontarListaConsulta(new List<string> { "ID2", "ID1", "ID2" });
            Assert.Equal("{\"eventos\":[{\"idEsocial\":\"ID2\"},{\"idEsocial\":\"ID1\"},{\"idEsocial\":\"ID2\"}]}",
                new JavaScriptSerializer().Serialize(lista));
        }

        [Theory]
        [InlineData("inclusao", OperacaoComunicador.INCLUSAO)]
        [InlineData("Alteracao", OperacaoComunicador.ALTERACAO)]
        [InlineData("EXCLUSAO", OperacaoComunicador.EXCLUSAO)]
        [InlineData("RETIFICACAO", OperacaoComunicador.NENHUM)]
        [InlineData(" ", OperacaoComunicador.NENHUM)]
        public void EventoNoComunicador_LeOperacao(string operacao, OperacaoComunicador esperada)
        {
            // Operation names match regardless of case. Any other text, including RETIFICACAO or a
            // blank, maps to NENHUM.
            var evento = new JavaScriptSerializer().Deserialize<EventoNoComunicador>("{\"operacao\":\"" + operacao + "\"}");
            Assert.Equal(esperada, evento.EnumOperacao);
        }

        [Fact]
        public void EventoNoComunicador_DatasNoFormatoDoComunicador()
        {
            var evento = new JavaScriptSerializer().Deserialize<EventoNoComunicador>(
                "{\"idEsocial\":\"ID1\",\"emp\":\"12345678\",\"dataEnvio\":\"25/03/2021 14:05:09\"}");
            // Dates are read as dd/MM/yyyy HH:mm:ss. The absent dataRecebimento reads as
            // DateTime.MinValue.
            Assert.Equal(new DateTime(2021, 3, 25, 14, 5, 9), evento.dataEnvioDateTime);
            Assert.Equal(DateTime.MinValue, evento.dataRecebimentoDateTime);
            Assert.True(evento.Existe);

            // Setting the DateTime property writes the string property back in the same format.
            evento.dataRecebimentoDateTime = new DateTime(2021, 4, 1, 8, 0, 0);
            Assert.Equal("01/04/2021 08:00:00", evento.dataRecebimento);
            // An ISO date in the string throws FormatException only when the DateTime property is
            // read.
            Assert.Throws<FormatException>(() => new EventoNoComunicador { dataEnvio = "2021-03-25" }.dataEnvioDateTime);
        }

        [Theory]
        [InlineData("ID1179", false, false)]
        [InlineData(" ", false, true)]
        [InlineData("ID1179", true, true)]
        public void EnviarEventoResponse_TemErro(string idEvento, bool comErro, bool esperado)
        {
            var resposta = new EnviarEventoResponse { idEvento = idEvento };
            if (comErro) resposta.Errors.Add(new ReponseErrorMessage("E01", "Evento rejeitado"));
            // A blank event id alone makes TemErro true, as does any added error. ToString writes
            // each error in the "Error Code: … Error Message: …" form.
            Assert.Equal(esperado, resposta.TemErro);
            Assert.Equal(comErro, resposta.ToString().Contains("Error Code: E01    Error Message: Evento rejeitado"));
        }
    }
}
