/*
 * Entry point that generates the XML output files, taking no arguments.
 */
namespace Torravo.GP.PrestacaoContas.PE
{
    public interface IServicoPernambuco
    {
        void GerarArquivosXML();
    }
}
