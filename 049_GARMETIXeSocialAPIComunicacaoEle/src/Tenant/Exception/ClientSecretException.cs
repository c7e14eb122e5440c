namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant.Exception
{
    /// <summary>
    /// Raised when the identity server rejects the tenant's client_secret, so that the token
    /// request fetches a new secret and tries again.
    /// </summary>
    public class ClientSecretException : System.Exception
    {
        public ClientSecretException(string message) : base(message)
        {
        }
    }
}
