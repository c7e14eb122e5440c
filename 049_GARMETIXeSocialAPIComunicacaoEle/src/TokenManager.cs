/*
 * Obtains and caches OpenID Connect access tokens for two realms. The master realm is logged into
 * with a password grant, and a tenant realm with the client_credentials grant and a client secret.
 * ObterToken renews a realm's cached ResponseToken when it is missing, blank or past
 * DataExpiracao, then returns it. The tenant secret is read through admin endpoints that need the
 * master token: RecuperarClients finds the id of the comunicador-esocial client, and
 * RecuperarClientSecret reads its secret. A rejected tenant secret is fetched again and the login
 * retried, up to three times per process.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models.Responses;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Api;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Exception;
using NLog;
using RestSharp;
using System;
using System.Collections.Generic;
using System.Net;
using System.Web.Script.Serialization;

namespace GARMETIX.eSocial.APIComunicacaoEletronica
{
    public static class TokenManager
    {
        /// <summary>
        /// Counts secret-refresh retries. It is only ever incremented, so the limit of three covers
        /// all tenant logins for the life of the process.
        /// </summary>
        private static int tentativasRecuperarToken = 0;
        private static ParametersToken ParamsToken { get; set; }
        private static string URLBase { get; set; }
        /// <summary>
        /// Last client secret fetched by RecuperarClientSecretArquivoConfiguracao; methods with a
        /// parameter of the same name shadow this field.
        /// </summary>
        private static string client_secret;

        /// <summary>
        /// One cached token per realm; the tenant slot holds a single token, whatever tenant it was
        /// issued for.
        /// </summary>
        private static ResponseToken CacheDeResponseTokenTenant { get; set; }
        private static ResponseToken CacheDeResponseTokenMaster { get; set; }
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// The tenant argument only matters when the cache is renewed: an unexpired tenant token is
        /// returned as it is, even for a different tenant. A failed renewal stores an empty
        /// ResponseToken, and its blank access_token makes the next call try again.
        /// </summary>
        public static ResponseToken ObterToken(TokenRealmEnum tokenRealmEnum, string client_secret = null, TenantModel tenant = null)
        {
            validarParametros(tokenRealmEnum, client_secret, tenant);

            if (CacheExpirado(tokenRealmEnum))
            {
                RenovarCache(tokenRealmEnum, tenant, client_secret);
            }

            if (tokenRealmEnum == TokenRealmEnum.TENANT)
                return CacheDeResponseTokenTenant;
            else
                return CacheDeResponseTokenMaster;
        }

        /// <summary>
        /// MASTER needs no arguments. For TENANT, a null tenant, null tenant.tenant or null
        /// client_secret is logged and raises ArgumentException; empty strings pass. The method
        /// either returns true or throws, so ObterToken ignores its result.
        /// </summary>
        private static bool validarParametros(TokenRealmEnum tokenRealmEnum, string client_secret = null
                                                                            , TenantModel tenant = null)
        {
            var valido = true;
            string tokenTenant = null;

            if (tokenRealmEnum != TokenRealmEnum.TENANT)
                return valido;

            if (tenant == null || tenant.tenant == null || client_secret == null)
            {
                valido = false;

                if (tenant != null && tenant.tenant != null) tokenTenant = tenant.tenant + " [codigoIBGE: " + tenant.codigoIBGE + "]";
            }

            if (!valido)
            {

                logger.Error(string.Format("Exceção em obter o Token {0}.)", DateTime.Now));
                throw new ArgumentException($"Para o parametro 'TokenRealm.Tenant', os parametros 'tenant' e 'client_secret' nao podem ser null. Tenant: " + tokenTenant + "; Client_secret:" + client_secret, nameof(tenant));
            }

            return valido;
        }

        /// <summary>
        /// A cache counts as expired when it is absent, when its access_token is blank, or once the
        /// local clock passes DataExpiracao.
        /// </summary>
        private static bool CacheExpirado(TokenRealmEnum tokenRealmEnum)
        {
            if (tokenRealmEnum == TokenRealmEnum.TENANT)
            {

                if (CacheDeResponseTokenTenant == null)
                    return true;

                if (string.IsNullOrWhiteSpace(CacheDeResponseTokenTenant.access_token))
                    return true;

                if (DateTime.Now > CacheDeResponseTokenTenant.DataExpiracao)
                    return true;

                return false;
            }
            else
            {
                if (CacheDeResponseTokenMaster == null)
                    return true;

                if (string.IsNullOrWhiteSpace(CacheDeResponseTokenMaster.access_token))
                    return true;

                if (DateTime.Now > CacheDeResponseTokenMaster.DataExpiracao)
                    return true;

                return false;
            }
        }

        /// <summary>
        /// Overwrites the chosen realm's cache unconditionally; any realm other than MASTER takes
        /// the tenant path.
        /// </summary>
        public static void RenovarCache(TokenRealmEnum tokenRealmEnum,
                                        TenantModel tenant, string client_secret)
        {
            if (tokenRealmEnum == TokenRealmEnum.MASTER)
                CacheDeResponseTokenMaster = ObterTokenRealmMaster();
            else
            {
                CacheDeResponseTokenTenant = ObterTokenRealmTenant(tenant, client_secret);
            }
        }

        private static ResponseToken ObterTokenRealmMaster()
        {
            var response = new ResponseToken();
            try
            {
                var auth = new RestClient($"{ConstantesURLs.enderecoServidorAutenticacao}/auth/realms/master/protocol/openid-connect/token");
                var request = new RestRequest(Method.POST);
                request.AddHeader("cache-control", "no-cache");
                request.AddParameter("application/x-www-form-urlencoded", "client_id=admin-cli&grant_type=password&username=admin&password=<PASSWORD>", ParameterType.RequestBody);
                var restResponse = auth.Execute<ResponseToken>(request);

                // A transport failure or a non-200 status is only logged, and the empty
                // ResponseToken created above is returned.
                if (restResponse.ResponseStatus == ResponseStatus.Completed)
                {
                    if (restResponse.StatusCode != HttpStatusCode.OK)
                    {

                        logger.Error(string.Format("Problema em obter o Token {0}. Erro: {1}.)", DateTime.Now, restResponse.ErrorMessage));
                    }
                    else
                    {
                        response = restResponse.Data;
                        // expires_in is the token lifetime in seconds, and dividing by 60 gives
                        // minutes, so 300 yields an expiry five minutes from now.
                        response.DataExpiracao = DateTime.Now.AddMinutes(restResponse.Data.expires_in / 60);
                    }
                }
                else
                {
                    logger.Error(string.Format("Problema em obter o Token {0}. Erro: {1}.)", DateTime.Now, restResponse.ErrorMessage));
                }

                return response;
            }
            catch (Exception excRequest)
            {
                logger.Error(excRequest, string.Format("Exceção em obter o Token {0}.)", DateTime.Now));
                // Exceptions from the request are logged and thrown again to the caller of
                // ObterToken.
                throw excRequest;
            }
        }

        private static ResponseToken ObterTokenRealmTenant(TenantModel tenant, string client_secret)
        {
            var response = new ResponseToken();
            try
            {
                var auth = new RestClient($"{ConstantesURLs.enderecoServidorAutenticacao}/auth/realms/{tenant.tenant}/protocol/openid-connect/token");
                var request = new RestRequest(Method.POST);
                request.AddHeader("cache-control", "no-cache");
                // Client credentials grant for the comunicador-esocial client, with the secret
                // placed in the form body.
                request.AddParameter("application/x-www-form-urlencoded", $"client_id=comunicador-esocial&grant_type=client_credentials&client_secret={client_secret}", ParameterType.RequestBody);
                var restResponse = auth.Execute<ResponseToken>(request);

                if (restResponse.ResponseStatus == ResponseStatus.Completed)
                {
                    if (restResponse.StatusCode == HttpStatusCode.OK)
                    {
                        response = restResponse.Data;
                        response.DataExpiracao = DateTime.Now.AddMinutes(restResponse.Data.expires_in / 60);
                    }
                    else
                    {
                        // A rejected login carries a JSON error body. Only the description
                        // "Invalid client secret" triggers a secret refresh; any other error falls
                        // through to the empty ResponseToken. A body that is not valid JSON makes
                        // Deserialize throw, and the general handler below logs and rethrows it.
                        var jsons = new JavaScriptSerializer();
                        var errorRequest = jsons.Deserialize<Tenant.Model.error.ErrorRequest>(restResponse.Content);

                        logger.Error(string.Format("Problema em obter o Token {0}. Erro: {1}.)", DateTime.Now, restResponse.Content));

                        
                        if (Tenant.ErrorDescription.Invalid_client_secret == errorRequest.error_description)
                        {
                            logger.Error("CLIENT_SECRET recuperado invalido.");
                            // Thrown only to be caught by the ClientSecretException handler below,
                            // which has to stay ahead of the general Exception handler.
                            throw new ClientSecretException("CLIENT_SECRET recuperado invalido: " + client_secret);
                        }
                    }
                }
                else
                {
                    logger.Error(string.Format("Problema em obter o Token {0}. Erro: {1}.)", DateTime.Now, restResponse.ErrorMessage));
                }

                return response;
            }
            catch (ClientSecretException secretException)
            {
                // tentar novamente três vezes no máximo
                return tentarRecuperarToken(tenant, client_secret);
            }
            catch (Exception excRequest)
            {
                logger.Error(excRequest, string.Format("Exceção em obter o Token {0}.)", DateTime.Now));
                throw excRequest;
            }
        }


        /// <summary>
        /// Each call spends one retry: it forces a fresh secret from the admin API and calls
        /// ObterTokenRealmTenant again, which can land back here on another rejection. From a zero
        /// counter, the first three rejections each trigger one retry (counter 1, 2, 3). A fourth
        /// rejection finds 3 and returns an empty ResponseToken, which ObterToken then caches.
        /// </summary>
        private static ResponseToken tentarRecuperarToken(TenantModel tenant, string client_secret)
        {
            if (tentativasRecuperarToken < 3)
            {
                tentativasRecuperarToken += 1;
                logger.Info("Tentando recuperar novo client-secret. Tentativa " + tentativasRecuperarToken + " de 3");

                // pegar novo client secret
                client_secret = RecuperarClientSecretArquivoConfiguracao(tenant, true);
                logger.Info("Obtendo novo token ...");
                // The fresh secret lives in the static field and in this parameter only; the
                // caller's own client_secret argument is unchanged.
                return ObterTokenRealmTenant(tenant, client_secret);

            }
            else
            {
                logger.Info("Nao foi possivel recuperar o token");
            }

            return new ResponseToken();
        }




        /// <summary>
        /// Lists the tenant realm's clients through the admin API with the master token. It returns
        /// the internal id of the first client whose clientId is comunicador-esocial. It returns
        /// null when no client matches or the request fails, and exceptions are logged and
        /// rethrown.
        /// </summary>
        public static string RecuperarClients(TenantModel tenant)
        {

            var modelRetorno = new List<Tenant.Model.ClientModel>();
            try
            {
                var auth = new RestClient($"{ConstantesURLs.enderecoServidorAutenticacao}/auth/admin/realms/{tenant.tenant}/clients");
                var request = new RestRequest(Method.GET);
                request.AddHeader("Accept", "*/*");
                request.AddHeader("Authorization", "Bearer " + ObterToken(TokenRealmEnum.MASTER, null, null).access_token);
                request.AddHeader("Content-Type", "application/json; charset=UTF-8");
                var restResponse = auth.Execute<List<Tenant.Model.ClientModel>>(request);


                if (restResponse.ResponseStatus == ResponseStatus.Completed && restResponse.StatusCode == HttpStatusCode.OK)
                {
                    foreach (var model in restResponse.Data)
                    {
                        if (model.clientId == "comunicador-esocial")
                        {
                            return model.id;
                        }
                    }
                }
                else
                {
                    logger.Error(string.Format("Problema em obter o client_id {0}. Erro: {1}.)", DateTime.Now, restResponse.ErrorMessage));
                }
            }
            catch (Exception excRequest)
            {
                logger.Error(excRequest, string.Format("Exceção em obter o Token {0}.)", DateTime.Now));
                throw excRequest;
            }

            return null;
        }


        /// <summary>
        /// Returns the cached static client_secret unless renovarTenant is set or no secret is
        /// cached. In that case it looks up the client id, then the secret, through the admin API.
        /// A null result is stored too, so the next call fetches again.
        /// </summary>
        public static string RecuperarClientSecretArquivoConfiguracao(TenantModel tenant, bool renovarTenant)
        {
            if (renovarTenant || client_secret == null || client_secret == "")
            {
                var clientId = string.Empty;
                clientId = RecuperarClients(tenant);
                client_secret = RecuperarClientSecret(tenant, clientId);
            }
            return client_secret;
        }

        /// <summary>
        /// Reads the given client's secret in the tenant realm using the master token and returns
        /// its value field. A failed request returns null, and exceptions are logged and rethrown.
        /// </summary>
        public static string RecuperarClientSecret(TenantModel tenant, string client_id)
        {

            var modelRetorno = new Tenant.Model.ClientSecretModel();
            try
            {
                var auth = new RestClient($"{ConstantesURLs.enderecoServidorAutenticacao}/auth/admin/realms/{tenant.tenant}/clients/{client_id}/client-secret");
                var request = new RestRequest(Method.GET);
                request.AddHeader("Accept", "*/*");
                request.AddHeader("Authorization", "Bearer " + ObterToken(TokenRealmEnum.MASTER, null, null).access_token);
                request.AddHeader("Content-Type", "application/json; charset=UTF-8");
                var restResponse = auth.Execute<Tenant.Model.ClientSecretModel>(request);


                if (restResponse.ResponseStatus == ResponseStatus.Completed && restResponse.StatusCode == HttpStatusCode.OK)
                {
                    return restResponse.Data.value;
                }
                else
                {
                    logger.Error(string.Format("Problema em obter o client_id {0}. Erro: {1}.)", DateTime.Now, restResponse.ErrorMessage));
                }
            }
            catch (Exception excRequest)
            {
                logger.Error(excRequest, string.Format("Exceção em obter o Token {0}.)", DateTime.Now));
                throw excRequest;
            }

            return null;
        }



    }
}
