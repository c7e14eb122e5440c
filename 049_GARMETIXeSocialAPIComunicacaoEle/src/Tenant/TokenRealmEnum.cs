namespace GARMETIX.eSocial.APIComunicacaoEletronica.Tenant
{
    /// <summary>
    /// A informação foi retirada de
    /// 01. Descobrindo o endereço do Tenant
    /// </summary>
    public enum TokenRealmEnum
    {
        /// <summary>
        /// Values follow the tenant discovery document.
        /// </summary>
        MASTER = 0,
        TENANT = 1
    }
}
