namespace Torravo.GP.PrestacaoContas.PR.Dominio
{
    /// <summary>
    /// The audit court settings of the installation (TCPR2Instalacao): idPessoa is the entity's
    /// identification at the court, 0 when not set up.
    /// </summary>
    public class ParametrosInstalacaoDominio
    {
        public int idPessoa { get; set; }
        public int inQuebraLotacao { get; set; }
    }
}
