namespace Torravo.GP.PrestacaoContas.PR.Dominio.Movimentacao
{
    /// <summary>
    /// A GP termination code and the court movement code it maps to
    /// (TCPR_TIPO_MOVIMENTACAO_SIAP), or the legal act of a termination.
    /// </summary>
    public class DesligamentoDominio : AtoLegalDominio
    {
        public int codigo_GP { get; set; }
        public int codigo_TCE { get; set; }
    }
}
