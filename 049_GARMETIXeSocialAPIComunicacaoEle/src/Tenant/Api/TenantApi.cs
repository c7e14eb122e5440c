/*
 * Asks the service server which tenant serves a municipality, either by IBGE code alone or by IBGE
 * code plus CNPJ. Each call sends a GET carrying a bearer token from TokenManager's master realm.
 * The JSON body is deserialized only on a completed 200 response. Otherwise the call logs and
 * returns a new TenantModel whose properties are all null, so callers detect failure by a null
 * tenant.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Exception;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Model;
using NLog;
using RestSharp;
using System.Net;
using System.Web.Script.Serialization;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Api
{
    static class TenantApi
    {
        
        private static Logger logger = LogManager.GetCurrentClassLogger();
        
        public static TenantModel DescobrirTenant(string codigoIBGE)
        {

            TenantModel tenantModel = new TenantModel();

            var client = new RestClient(ConstantesURLs.enderecoServidorServico + "/Torravo/api/descobertatenant/codigoIbge/" + codigoIBGE);
                                    
            var request = new RestRequest(Method.GET);
            request.AddHeader("Cache-Control", "no-cache");
            request.AddHeader("Accept", "*/*");
            // ObterToken reuses the cached master token until it expires, so repeated lookups do
            // not each log in again.
            request.AddHeader("Authorization", "Bearer " + TokenManager.ObterToken(TokenRealmEnum.MASTER, null, null).access_token);
            request.AddHeader("Content-Type", "application/json; charset=UTF-8");

            IRestResponse response = client.Execute(request);

            // Completed only means a response arrived; the 200 check rejects error statuses, which
            // fall through to the log below.
            if (response.ResponseStatus == ResponseStatus.Completed && response.StatusCode == HttpStatusCode.OK)
            {
                var jsons = new JavaScriptSerializer();                
               return jsons.Deserialize<TenantModel>(response.Content);                
            }

            logger.Error(string.Format("Não foi possível recuperar o TENANT para o Código IBGE informado: {0}. Status Code: {1},  ErrorMessage: {2} ", codigoIBGE, response.StatusCode, response.ErrorMessage));
            
            return tenantModel;
        }

        public static TenantModel DescobrirTenant(string codigoIBGE, string cnpj)
        {
            var enderecoCliente = new RestClient(ConstantesURLs.enderecoServidorServico + "/Torravo/api/descobertatenant/" + codigoIBGE + "/" + cnpj);
            var request = new RestRequest(Method.GET);
            request.AddHeader("cache-control", "no-cache");
            request.AddHeader("Accept", "*/*");
            request.AddHeader("Authorization", "Bearer " + TokenManager.ObterToken(Tenant.TokenRealmEnum.MASTER, null, null).access_token);
            request.AddHeader("Content-Type", "application/json; charset=UTF-8");

            IRestResponse response = enderecoCliente.Execute(request);

            if (response.ResponseStatus == ResponseStatus.Completed && response.StatusCode == HttpStatusCode.OK)
            {
                var jsons = new JavaScriptSerializer();
                EntidadeComTenant entidadeComTenant = jsons.Deserialize<EntidadeComTenant>(response.Content);
                // This endpoint wraps its results in the entidadeComTenant list, and only the
                // first entry is used. Its tenantEntidade is copied into tenant, the field the
                // rest of the code reads. The list needs at least one entry, or the indexing
                // throws.
                entidadeComTenant.entidadeComTenant[0].tenant = entidadeComTenant.entidadeComTenant[0].tenantEntidade;
                return entidadeComTenant.entidadeComTenant[0];
            }

            logger.Error(string.Format("Não foi possível descobrir o Tenant. Status Code: {0},  ErrorMessage: {1} ", response.StatusCode, response.ErrorMessage));
            return new TenantModel();
        }
    }
}
