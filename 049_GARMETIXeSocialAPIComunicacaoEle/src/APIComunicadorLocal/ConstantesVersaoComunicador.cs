namespace GARMETIX.eSocial.APIComunicacaoEletronica.APIComunicadorLocal
{
    public static class ConstantesVersaoComunicador
    {
        /// <summary>
        /// Variável declarada para controlar versão do Comunicador Local
        /// Anteriores a 3.9.0 não vai ser permitida a integração
        /// Alinhado ao Serviço eSocial por conenção do endpoint /api/info/comunicador
        /// </summary>
        public static long VersaoDoComunicador
        {
            get
            {
                // Compared as a plain number, not as a dotted version string.
                return 8;
            }
        }
    }
}
