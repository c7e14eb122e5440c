namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// A change of post of the servant, or the legal act of one.
    /// </summary>
    public class AlterarCargoEmpFuncIndDominio : AtoLegalDominio
    {
        public int cdCargo { get; set; }
        public string nmCargo { get; set; }
    }
}
