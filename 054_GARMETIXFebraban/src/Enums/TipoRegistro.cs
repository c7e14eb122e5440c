namespace GARMETIX.Febraban.Enums
{
    /// <summary>
    /// Enum com os tipo de registros do arquivo.
    /// </summary>
    public enum TipoRegistro
    {
        /// <summary>
        /// Registro header de arquivo.
        /// </summary>
        HeaderDeArquivo,

        /// <summary>
        /// Registro header de lote.
        /// </summary>
        HeaderDeLote,

        /// <summary>
        /// Registro inicial dentro do lote.
        /// </summary>
        RegistrosIniciaisDoLote,

        /// <summary>
        /// Registro de detalhe.
        /// </summary>
        Detalhe,

        /// <summary>
        /// Registro final dentro do lote.
        /// </summary>
        RegistrosFinaisDoLote,

        /// <summary>
        /// Registro trailer de lote.
        /// </summary>
        TrailerDeLote,

        /// <summary>
        /// Registro trailer de arquivo.
        /// </summary>
        TrailerDeArquivo = 9
    }
}
