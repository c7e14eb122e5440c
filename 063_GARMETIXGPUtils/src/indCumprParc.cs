/*
 * Defines the codes for how the prior notice period was served: fully, partially for one of three
 * reasons, or paid instead/not required. Each code carries a Portuguese Description text for
 * display.
 */
namespace GARMETIX.GP.Utils
{
    #region indCumprParc
    /// <summary>
    /// Enum indicador de cumprimento de aviso prévio
    /// </summary>
    public enum indCumprParc
    {
        [System.ComponentModel.Description("Cumprimento total")]
        CumprimentoTotal = 0,
        [System.ComponentModel.Description("Cumprimento parcial em razão de obtenção de novo emprego pelo empregado")]
        CumprimentoParcialEmRazaoDeObtencaoDeNovoEmpregoPeloEmpregado = 1,
        [System.ComponentModel.Description("Cumprimento parcial por iniciativa do empregador")]
        CumprimentoParcialPorIniciativaDoEmpregador = 2,
        [System.ComponentModel.Description("Outras hipóteses de cumprimento parcial do aviso prévio")]
        OutrasHipotesesDeCumprimentoParcialDoAvisoPrevio = 3,
        [System.ComponentModel.Description("Aviso prévio indenizado ou não exigível")]
        AvisoPrevioIndenizadoOuNaoExigivel = 4,
        /// <summary>
        /// Not-informed is 5 rather than 0, so an unset or default value of this enum reads as
        /// CumprimentoTotal.
        /// </summary>
        [System.ComponentModel.Description("Não Informado")]
        NaoInformado = 5
    }
    #endregion
}
