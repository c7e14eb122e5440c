namespace GARMETIX.GP.AcessoDados.ConnFactory
{
    /// <summary>
    /// Base for each family of connection sets; holds the INI path the set was read from.
    /// </summary>
    public abstract class ConexoesGARMETIX
    {
        /// <summary>
        /// Valida se as conexões que a pessoa configurou são válidas.
        /// </summary>
        public abstract bool ConfiguradoCorretamente();

        /// <summary>
        /// CaminhoINI
        /// </summary>
        public string CaminhoINI { get; set; }

        /// <summary>
        /// construtor
        /// </summary>
        public ConexoesGARMETIX(string pCaminhoINI)
        {
            // The path is stored exactly as given, with no check that it exists.
            CaminhoINI = pCaminhoINI;
        }


    }
}
