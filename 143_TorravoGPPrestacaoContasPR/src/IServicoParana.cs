namespace Torravo.GP.PrestacaoContas.PR
{
    /// <summary>
    /// Generates the SIAP files of the file kind named in the run settings.
    /// </summary>
    public interface IServicoParana
    {
        void GerarArquivoTXT();
    }
}
