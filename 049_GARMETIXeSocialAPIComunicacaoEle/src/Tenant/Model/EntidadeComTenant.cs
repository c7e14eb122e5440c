/*
 * JSON wrapper whose entidadeComTenant list holds tenant lookup results by CNPJ.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant;
using System.Collections.Generic;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Model
{
    public class EntidadeComTenant
    {
        public List<TenantModel> entidadeComTenant { get; set; }
    }
}
