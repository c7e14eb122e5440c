namespace GARMETIX.GP.Utils
{
    using System.ComponentModel;

    /// <summary>
    /// How the prior notice of a termination was served, with the codes that GP stores
    /// (its enumAvisoPrevio).
    /// </summary>
    public enum TipoAvisoPrevio
    {
        [Description("Descontado")]
        Descontado = 0,

        [Description("Indenizado")]
        Indenizado = 1,

        [Description("Trabalhado")]
        Trabalhado = 2,

        [Description("Ausente/Dispensado")]
        AusenteDispensado = 3
    }
}
