namespace GARMETIX.Febraban.Enums
{
    /// <summary>
    /// Enum com a tipagem do arquivo.
    /// </summary>
    public enum TipoPropriedadeSaida
    {
        /// <summary>
        /// Numerico com preenchimento de zero a direita.
        /// </summary>
        Numerico,

        /// <summary>
        /// Alfanumerico com preenchimento de espaço em branco a direita.
        /// </summary>
        AlfaNumerico,

        /// <summary>
        /// Data no formato ddmmaaaa.
        /// </summary>
        Data,

        /// <summary>
        /// Hora no formato hhmmss.
        /// </summary>
        Hora
    }
}
