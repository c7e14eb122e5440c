/*
 * Entry point behind IController: Processar hands the run to the injected service, which picks its
 * output from the configured Arquivo value.
 */
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PR
{
    public class ParanaController : IController
    {
        private IServicoParana _servico;

        public ParanaController(IServicoParana servicoParana){
            _servico = servicoParana;
        }

        public void Processar()
        {
           _servico.GerarArquivoTXT();
        }
    }
}
