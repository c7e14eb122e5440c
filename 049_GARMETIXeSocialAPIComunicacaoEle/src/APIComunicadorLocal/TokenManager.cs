using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using NLog;
using RestSharp;
using System;
using System.Net;
using System.Web.Script.Serialization;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal
{
    /// <summary>
    /// Static state shared across the whole process. Configurar replaces the credentials and URL
    /// but keeps the cached token. Access is not synchronized.
    /// </summary>
    public static class TokenManager
    {
        private static ParametersToken ParamsToken { get; set; }

        private static string URLBase { get; set; }

        /// <summary>
        /// Endpoint da Descoberta do Tenant
        /// </summary>
        private static string URLGestaoServicoServicesEndPoint
        {
            get { return "/gestao-servico/services/endpoint"; }
        }

        /// <summary>
        /// Serviço de obter o Token do Gestor de Serviços
        /// </summary>
        private static string ServicoTorravoLogin
        {
            get { return "torravo/rest/login"; }
        }

        /// <summary>
        /// Validade do Token em cache, em minutos
        /// </summary>
        private static int ValidadeDoCacheEmMinutos
        {
            get
            {
                return 60;
            }
        }

        private static ResponseToken CacheDeResponseToken { get; set; }

        /// <summary>
        /// Must run before ObterToken or ConfiguradaCorretamente, which otherwise dereference null
        /// ParamsToken.
        /// </summary>
        public static void Configurar(ParametrosComunicador parametrosComunicador)
        {
            ParamsToken = new ParametersToken();
            ParamsToken.username = parametrosComunicador.Usuario;
            ParamsToken.password = parametrosComunicador.Senha;

            URLBase = parametrosComunicador.UrlServidor;
        }

        /// <summary>
        /// Obter o Token do Gestão de Servicos
        /// </summary>
        public static ResponseToken ObterToken()
        {
            // A failed fetch stores a token with no access_token. That makes the next call try
            // again instead of caching the failure.
            if (CacheExpirado())
            {
                RenovarCache();
                return CacheDeResponseToken;
            }
            else
            {
                return CacheDeResponseToken;
            }
        }

        /// <summary>
        /// Verificar se cache ficou expirado
        /// </summary>
        private static bool CacheExpirado()
        {
            if (CacheDeResponseToken == null)
            {
                // Sem Cache buscar Token
                return true;
            }

            if (String.IsNullOrWhiteSpace(CacheDeResponseToken.access_token))
            {
                // Sem Cache buscar Token
                return true;
            }

            // Uses local time on both sides, so the cache lasts 60 minutes from when the token was
            // fetched. Example: fetched at 10:00, it is reused until 11:00.
            if (DateTime.Now > CacheDeResponseToken.DataExpiracao)
            {
                // Sem Cache, vencido buscar Token
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Método que renova o Cache
        /// </summary>
        private static void RenovarCache()
        {
            CacheDeResponseToken = ObterTokenDoGestaoServicos();
        }

        /// <summary>
        /// Efetuar chamada do REST, no Gestão de Serviços, para obter o Token
        /// </summary>
        private static ResponseToken ObterTokenDoGestaoServicos()
        {
            // Starts from an empty token, so callers get a non-null object even when the server
            // refuses.
            ResponseToken response = new ResponseToken();

            try
            {
                RestClient client = new RestClient(URLBase);
                // Login goes through the gateway endpoint. The torravo-service header picks the
                // login service behind it.
                RestRequest request = new RestRequest(URLGestaoServicoServicesEndPoint, Method.POST);

                request.AddHeader("cache-control", "no-cache");
                request.AddHeader("torravo-service", ServicoTorravoLogin);
                request.AddHeader("content-type", "application/json");
                string json = new JavaScriptSerializer().Serialize(ParamsToken);
                request.AddParameter("application/json", json, ParameterType.RequestBody);


                response.username = ParamsToken.username;

                var responseTest = client.Execute<ResponseToken>(request);

                // ResponseStatus: 0=None, 1=Completed, 2=Error, 3=TimedOut, 4=Aborted. 
                if (responseTest.ResponseStatus == ResponseStatus.Completed)
                {
                    if (responseTest.StatusCode == HttpStatusCode.OK)
                    {
                        // Expiry comes from the fixed cache window, ignoring expires_in, even if
                        // the server's window is shorter.
                        response = responseTest.Data;
                        response.DataExpiracao = DateTime.Now.AddMinutes(TokenManager.ValidadeDoCacheEmMinutos);
                    }

                    // A 403 leaves the empty token holding only the username, and nothing is
                    // logged.
                    if (responseTest.StatusCode == HttpStatusCode.Forbidden)
                    {
                        // Response retorna vazio na explicação,
                        // Possível problema de Comunicador desatualizado
                    }
                }
                else
                {
                    logger.Error(string.Format(
                        "Problema em obter o Token {0}. Erro: {1}.)",
                        DateTime.Now, responseTest.ErrorMessage));
                }

                return response;
            }
            catch (Exception e)
            {
                logger.Error(e, string.Format(
                        "Exceção em obter o Token {0}.)",
                        DateTime.Now));
                // Rethrowing with throw e resets the stack trace to this line.
                throw e;
            }
        }

        /// <summary>
        /// Necessários para testar o comunicador corretamente para ON PRIMISE
        /// </summary>
        public static bool ConfiguradaCorretamente()
        {
            // Throws if Configurar was never called, because ParamsToken is null.
            return (!String.IsNullOrWhiteSpace(TokenManager.URLBase) &&
                !String.IsNullOrWhiteSpace(TokenManager.ParamsToken.username) &&
                !String.IsNullOrWhiteSpace(TokenManager.ParamsToken.password));

        }
        #region Logger

        private static Logger logger = LogManager.GetCurrentClassLogger();

        #endregion
    }

}
