namespace GARMETIX.GP.Utils
{
    #region tpTrib
    /// <summary>
    /// Enum Tipo de Tributo
    /// </summary>
    public enum tpTrib
    {
        /// <summary>
        /// Numbering starts at 1, so zero is not a valid tax type.
        /// </summary>
        Irrf = 1,
        ContribuicoesSociaisDoTrabalhador = 2,
        Fgts = 3,
        ContribuicaoSindical = 4
    }
    #endregion
}
