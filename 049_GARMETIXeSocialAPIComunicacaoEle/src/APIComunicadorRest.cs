/*
 * REST access to the communicator. The abstract class holds the shared request path, and the two
 * subclasses supply only the token and the service paths. Each service method passes a service
 * name to Executar, which builds the client from the base URL, resolves the name to a path through
 * Servico, adds a bearer token and sends any JSON body. Methods that return a response model go
 * through Resposta, which turns a failed call into an entry in Errors. The status queries and
 * ObterInfoComunicador instead return an empty result on failure. ConstruirAPI must run before any
 * call; both subclass constructors run it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Diagnostico;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using RestSharp;

namespace GARMETIX.eSocial.APIComunicacaoEletronica
{
    /// <summary>
    /// The communicator's REST client: each call goes to URLBaseComunicador plus the service's
    /// path, with the bearer token that the variant (cloud or on-premise) obtains, and reads the
    /// answer as JSON into the API's models. A call that the server refuses comes back as the
    /// response's Errors, with the HTTP status and the server's text.
    /// </summary>
    public abstract class APIComunicadorRest : APIComunicador
    {
        /// <summary>
        /// Can be set apart from ConstruirAPI. Every Executar call and the parameterless
        /// TestarComunicacao use its current value.
        /// </summary>
        public string URLBaseComunicador { get; set; }

        protected ParametrosComunicador Parametros { get; private set; }

        protected abstract string ObterToken();

        protected abstract string Servico(string nomeServico);

        /// <summary>
        /// Keeps the parameters for the subclasses' token lookup and takes the base URL from them.
        /// ConfiguradaCorretamente checks both afterwards.
        /// </summary>
        public virtual void ConstruirAPI(ParametrosComunicador parametrosComunicador)
        {
            Parametros = parametrosComunicador;
            URLBaseComunicador = parametrosComunicador.UrlServidor;
        }

        public string MontaURLComunicacao(string cnpj)
        {
            return (URLBaseComunicador ?? string.Empty).TrimEnd('/') + "/";
        }

        public bool ConfiguradaCorretamente()
        {
            return Parametros != null && !string.IsNullOrWhiteSpace(URLBaseComunicador);
        }

        /// <summary>
        /// A new client is built, and a new token is requested from the subclass, on every call.
        /// The body is serialized as JSON only when one is given, so GET requests carry none.
        /// </summary>
        private IRestResponse<T> Executar<T>(string nomeServico, Method metodo, object corpo) where T : new()
        {
            var cliente = new RestClient(MontaURLComunicacao(null));
            var requisicao = new RestRequest(Servico(nomeServico), metodo);
            requisicao.AddHeader("Authorization", "Bearer " + ObterToken());
            if (corpo != null)
                requisicao.AddJsonBody(corpo);
            return cliente.Execute<T>(requisicao);
        }

        /// <summary>
        /// A successful call with data returns that data; any other call returns a new empty model.
        /// Errors is never null afterwards. A failed call adds one entry holding the numeric status
        /// and the transport error, or the server's body when there is no transport error. For
        /// example, a 401 becomes code "401" with the body text. A call that got no response has
        /// status 0.
        /// </summary>
        private static TResposta Resposta<TResposta>(IRestResponse<TResposta> resposta) where TResposta : BaseResponseComunicador, new()
        {
            var retorno = resposta.IsSuccessful && resposta.Data != null ? resposta.Data : new TResposta();
            if (retorno.Errors == null)
                retorno.Errors = new List<ReponseErrorMessage>();
            if (!resposta.IsSuccessful)
                retorno.Errors.Add(new ReponseErrorMessage(((int)resposta.StatusCode).ToString(), resposta.ErrorMessage ?? resposta.Content));
            return retorno;
        }

        public EventoNoComunicador ConsultarStatusEvento(string idEvento)
        {
            // Wraps the single id in a list. An empty or failed answer gives a new empty
            // EventoNoComunicador, never null.
            return ConsultarStatusEvento(new List<string> { idEvento }).FirstOrDefault() ?? new EventoNoComunicador();
        }

        public List<EventoNoComunicador> ConsultarStatusEvento(List<string> lstIdEventos)
        {
            // A failed call, or a body without eventos, gives an empty list. Callers therefore
            // cannot tell an unknown event from an unreachable server.
            var resposta = Executar<EventosModelLista>("ServicoConsultarStatus", Method.POST, EventosModelListaConsulta.MontarListaConsulta(lstIdEventos));
            if (!resposta.IsSuccessful || resposta.Data?.eventos == null)
                return new List<EventoNoComunicador>();
            return resposta.Data.eventos;
        }

        public string ExcluiEventoIncorreto(string idEvento)
        {
            var resposta = Executar<ExcluirEventoResponse>("ServicoExcluiEventoIncorreto", Method.POST, new EventoExclusaoModel(idEvento));
            // Returns an empty string on success; otherwise the transport error or the server's
            // body as text.
            return resposta.IsSuccessful ? string.Empty : (resposta.ErrorMessage ?? resposta.Content);
        }

        public EnviarCertificadoResponse EnviarCertificado(byte[] conteudoCertificado, string nrInsc, string nomeCertificado, string senha, string tpInscOutorgado = null, string nrInscOutorgado = null)
        {
            // The certificate bytes are sent as Base64. The anonymous type's property names become
            // the JSON field names.
            var corpo = new { certificado = Convert.ToBase64String(conteudoCertificado), nrInsc, nomeCertificado, senha, tpInscOutorgado, nrInscOutorgado };
            return Resposta(Executar<EnviarCertificadoResponse>("ServicoEnviarCertificado", Method.POST, corpo));
        }

        public EnviarEventoResponse EnviarEvento(string xmlEvento, string nrInsc, string tpInsc, string cdMatricula = null)
        {
            var corpo = new { xml = xmlEvento, nrInsc, tpInsc, cdMatricula };
            return Resposta(Executar<EnviarEventoResponse>("ServicoEnviarEvento", Method.POST, corpo));
        }

        public ExcluirEventoResponse ExcluirEvento(string idEvento)
        {
            return Resposta(Executar<ExcluirEventoResponse>("ServicoExcluir", Method.POST, new EventoExclusaoModel(idEvento)));
        }

        public ExcluirEmpregadorProducaoRestritaResponse ExcluirTodosEventos(int tpInsc, string nrInsc)
        {
            // Uses DELETE, with a JSON body carrying tpInsc and nrInsc.
            return Resposta(Executar<ExcluirEmpregadorProducaoRestritaResponse>("ServicoExcluirTodosEventos", Method.DELETE, new { tpInsc, nrInsc }));
        }

        public InfoComunicador ObterInfoComunicador()
        {
            var resposta = Executar<InfoComunicador>("ServicoConsultarInfoComunicador", Method.GET, null);
            // A failed call gives a new empty InfoComunicador rather than an error.
            return resposta.IsSuccessful && resposta.Data != null ? resposta.Data : new InfoComunicador();
        }

        public Diagnostico TestarComunicacao(string url)
        {
            // Tests any URL without a bearer token and without changing URLBaseComunicador. Only
            // an HTTP 200 counts as access, so a redirect or a 401 is reported as no access. The
            // nuvem field records which subclass ran the test.
            var diagnostico = new Diagnostico { URLComunicadorInformada = url, nuvem = this is APIComunicadorNuvem };
            var cliente = new RestClient((url ?? string.Empty).TrimEnd('/') + "/");
            var resposta = cliente.Execute(new RestRequest(Servico("ServicoTesteComunicacao"), Method.GET));
            diagnostico.acessoAoComunicador = resposta.StatusCode == HttpStatusCode.OK;
            return diagnostico;
        }

        public Diagnostico TestarComunicacao()
        {
            return TestarComunicacao(URLBaseComunicador);
        }
    }

    /// <summary>
    /// The communicator in the maker's cloud: the tenant of the entity (by its IBGE code) gives
    /// the token; the paths are the cloud ones (ConstantesURLs).
    /// </summary>
    public class APIComunicadorNuvem : APIComunicadorRest
    {
        public APIComunicadorNuvem(ParametrosComunicador parametrosComunicador)
        {
            // The instance is ready without a separate ConstruirAPI call.
            ConstruirAPI(parametrosComunicador);
        }

        protected override string ObterToken()
        {
            // Each token request looks up the tenant from the parameters and reads its client
            // secret, passing RenovarTenant along; this method keeps nothing between calls.
            var tenant = Tenant.TenantManager.RecuperarTenant(Parametros);
            string clientSecret = TokenManager.RecuperarClientSecretArquivoConfiguracao(tenant, Parametros.RenovarTenant);
            return TokenManager.ObterToken(Tenant.TokenRealmEnum.TENANT, clientSecret, tenant).access_token;
        }

        protected override string Servico(string nomeServico)
        {
            // Maps the service name by reflection to the static property of the same name on
            // ConstantesURLs. For example, "ServicoEnviarEvento" reads
            // ConstantesURLs.ServicoEnviarEvento.
            return (string)typeof(ConstantesURLs).GetProperty(nomeServico).GetValue(null, null);
        }
    }
}

namespace GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal
{
    /// <summary>
    /// The communicator installed at the client (on-premise): its own user and password give the
    /// token; the paths are the local ones (APIComunicadorLocal.ConstantesURLs).
    /// </summary>
    public class APIComunicadorOnPremise : APIComunicadorRest
    {
        public APIComunicadorOnPremise(ParametrosComunicador parametrosComunicador)
        {
            ConstruirAPI(parametrosComunicador);
        }

        public override void ConstruirAPI(ParametrosComunicador parametrosComunicador)
        {
            // The base setup runs first. TokenManager is then configured with the same parameters,
            // so the parameterless ObterToken below can authenticate.
            base.ConstruirAPI(parametrosComunicador);
            TokenManager.Configurar(parametrosComunicador);
        }

        protected override string ObterToken()
        {
            return TokenManager.ObterToken().access_token;
        }

        protected override string Servico(string nomeServico)
        {
            // Looks first in the on-premise ConstantesURLs, then falls back to the ConstantesURLs
            // that APIComunicadorNuvem uses for names the local class does not define.
            var propriedade = typeof(ConstantesURLs).GetProperty(nomeServico)
                              ?? typeof(APIComunicacaoEletronica.ConstantesURLs).GetProperty(nomeServico);
            return (string)propriedade.GetValue(null, null);
        }
    }
}
