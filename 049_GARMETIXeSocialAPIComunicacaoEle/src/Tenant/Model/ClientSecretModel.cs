/*
 * Client secret response body; value carries the secret text.
 */
namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Model
{
    public class ClientSecretModel
    {
        public string type { get;  set; }
        public string value { get;  set; }
    }
}
