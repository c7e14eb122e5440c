/*
 * Entry point that hands processing to the injected Pernambuco service, which generates the XML
 * files.
 */
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE
{
    public class PernambucoController : IController
    {
        private IServicoPernambuco _servico;

        public PernambucoController(IServicoPernambuco servicoPernambuco)
        {
            _servico = servicoPernambuco;
        }

        public void Processar()
        {
            _servico.GerarArquivosXML();
        }
    }
}
