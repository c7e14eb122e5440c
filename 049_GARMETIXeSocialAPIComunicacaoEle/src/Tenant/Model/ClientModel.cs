/*
 * Holds one realm client entry: its internal id and its clientId name.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Tenant;

namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Model
{
    public class ClientModel
    {
        public string id { get; set; }
        public string clientId { get; set; }
    }
}
