/*
 * Lists the alimony indicator codes, each paired with a Portuguese Description text for display.
 */
namespace GARMETIX.GP.Utils
{
    #region pensAlim
    /// <summary>
    /// Enum indicador de pensão alimentícia
    /// </summary>
    public enum pensAlim
    {
        [System.ComponentModel.Description("Não existe pensão alimentícia")]
        NaoExistePensaoAlimenticia = 0,
        [System.ComponentModel.Description("Percentual de pensão alimentícia")]
        PercentualDePensaoAlimenticia = 1,
        [System.ComponentModel.Description("Valor de pensão alimentícia")]
        ValorDePensaoAlimentícia = 2,
        /// <summary>
        /// Code 3 covers percentage and fixed amount together; 0 means none and is also an unset
        /// value's default.
        /// </summary>
        [System.ComponentModel.Description("Percentual e valor de pensão alimentícia")]
        PercentualEValorDePensaoAlimenticia = 3
    }
    #endregion
}
