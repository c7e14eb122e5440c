namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// A GP pay item and the court (SIAP) code it is mapped to; VerbaTC is 0 when the item has no
    /// mapping.
    /// </summary>
    public class VerbaSIAPDominio
    {
        public int VerbaGP { get; set; }
        public int VerbaTC { get; set; }
    }
}
