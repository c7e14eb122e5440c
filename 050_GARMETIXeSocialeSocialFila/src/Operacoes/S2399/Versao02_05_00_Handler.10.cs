namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    /// <summary>
    /// Inherits all processing from the S2299 handler of the same layout version and adds no
    /// behavior of its own.
    /// </summary>
    public partial class Versao02_05_00_Handler : S2299.Versao02_05_00_Handler
    {
    }
}
