/*
 * Defines the tenant record returned by tenant discovery, plus TenantManager, which caches lookups
 * in static state. DescobrirEntidade uses a list keyed by CNPJ, and RecuperarTenant keeps a single
 * current tenant. ErrorDescription holds the text that TokenManager matches in a token error
 * response.
 */
using System.Collections.Generic;
using System.Linq;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Api;
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Exception;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using NLog;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant
{
    public static class ErrorDescription
    {
        public static string Invalid_client_secret { get { return "Invalid client secret"; } }
    }


    public class TenantModel
    {
        public TenantModel() { }

        public string tenantMunicipio { get; set; }
        public string tenantEntidade { get; set; }
        public string codigoCliente { get; set; }
        public string nome { get; set; }
        public string oid { get; set; }
        public string cnpj { get; set; }
        public string codigoIBGE { get; set; }
        public string tenant { get; set; }
    }

    public static class TenantManager
    {
        private static TenantModel tenant = null;
        private static List<TenantModel> tenants { get; set; }
        
          private static Logger logger = LogManager.GetCurrentClassLogger();


        public static TenantModel DescobrirEntidade(string codigoIBGE, string cnpj)
        {
            if (tenants == null)
                tenants = new List<TenantModel>();

            TenantModel tenant = new TenantModel();

            // A cache hit needs the stored cnpj text to equal the argument exactly. A hit returns
            // tenantMunicipio in tenant, while a fresh lookup returns tenantEntidade there.
            tenant = tenants.Where(p => p.cnpj == cnpj).FirstOrDefault();

            if (tenant != null)
            {
                tenant.tenant = tenant.tenantMunicipio;
                return tenant;
            }
            else
            {
                // A failed lookup yields an empty model with a null cnpj, and it is still added. A
                // later call with the same non-null cnpj therefore misses the cache and asks the
                // server again.
                tenant = TenantApi.DescobrirTenant(codigoIBGE, cnpj);
                tenants.Add(tenant);
                return tenant;
            }
        }


        public static GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.TenantModel RecuperarTenant(ParametrosComunicador parametrosComunicador)
        {
            // One tenant is shared across calls, so a different CodigoIBGE still gets the cached
            // one unless RenovarTenant is set. A failed lookup leaves a null tenant name, so the
            // next call retries.
            if (parametrosComunicador.RenovarTenant || tenant == null || tenant.tenant == null || tenant.tenant == "")
            {
                tenant = TenantApi.DescobrirTenant(parametrosComunicador.CodigoIBGE);
            }
            return tenant;

        }


    }



}
