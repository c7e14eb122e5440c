namespace GARMETIX.GP.Utils.Constantes
{
    /// <summary>
    /// Names of the eSocial extractor's settings.
    /// </summary>
    public static class ConstantesExtrator
    {
        /// <summary>
        /// Name of the extractor database's connection string in the program's app.config.
        /// </summary>
        public const string ExtratorConnectionString = "ExtratorConnectionString";

        /// <summary>
        /// Name offered for the extractor's database when it is configured.
        /// </summary>
        public const string NomeBancoExtrator = "eSocialExtrator";

        /// <summary>
        /// Key, in the extractor's parameters, of the comma-separated list of the GP tables
        /// already moved into the extractor's database.
        /// </summary>
        public const string ListaTabelasMigradas = "Lista_Tabelas_Migradas";

        /// <summary>
        /// Key, in the Extrator's app.config settings, saying whether the stored password is encrypted ("true").
        /// </summary>
        public const string SenhaExtratorCriptografada = "SenhaExtratorCriptografada";
    }
}
