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
    }
}
