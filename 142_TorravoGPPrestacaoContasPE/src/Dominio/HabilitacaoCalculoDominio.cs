/*
 * Plain data pairing a cdEmpresa with a QtdeCalculoHabilitado count and a CalculoHabilitado flag.
 */
namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class HabilitacaoCalculoDominio
    {
        public int cdEmpresa { get; set; }
        public int QtdeCalculoHabilitado { get; set; }
        public bool CalculoHabilitado { get; set; }
    }
}
