/*
 * OAuth-style error body: error code and its readable description.
 */
namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Model.error
{
    public class ErrorRequest
    {
        public string error { get; set; }
        public string error_description { get; set; }
    }
}
