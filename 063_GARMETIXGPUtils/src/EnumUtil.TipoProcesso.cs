namespace GARMETIX.GP.Utils
{
    using System.ComponentModel;

    /// <summary>
    /// Kind of process referenced in reporting. The values 1 to 4 are the reported codes, so keep
    /// them stable and don't reorder them. NumeroDeBeneficioINSS identifies a social-security
    /// benefit number, not a court or administrative process.
    /// </summary>
    public enum TipoProcesso
    {
        /// <summary>
        /// Administrativo
        /// </summary>
        [Description("Administrativo")]
        Administrativo = 1,

        /// <summary>
        /// Judicial
        /// </summary>
        [Description("Judicial")]
        Judicial = 2,

        /// <summary>
        /// Número de Benefício (NB) do INSS
        /// </summary>
        [Description("Número de Benefício (NB) do INSS")]
        NumeroDeBeneficioINSS = 3,

        /// <summary>
        /// Processo FAP
        /// </summary>
        [Description("Processo FAP")]
        ProcessoFAP = 4
    }
}
